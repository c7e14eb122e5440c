' Represents one payroll event as an Evento subclass. It carries the identifying keys of a payroll
' calculation, the competence dates, provento and desconto totals, and the list of per-contract
' items that will be serialized. CarregarEvento hands the instance to FolhaDePagamentoDao to fill
' these fields. FolhaPagamentoJSonController later reads AnoMes, SeqFolhaPagamentoGp,
' TipoCalculoGP, TipoDeCalculoTce and FolhaJson to group events into send packages. The DAO load
' has to happen before the controller runs, or the keys keep their zero defaults and FolhaJson
' stays empty.
Imports System.ComponentModel.DataAnnotations
Imports GP.DAO

''' <summary>
''' These attributes declare the event's type and its dependencies on five other event types. Only
''' the dependency on DadosFuncionaisDoAgentePublicoAtivo passes extra arguments, naming
''' DataMovimentoFuncionario and Competencia.
''' </summary>
<TipoEventoAttribute(TipoEvento.FolhaDePagamento,
    "DORVOLIX_EVENTOFOLHAPAGTO",
     "atosdepessoal/folhapagamento",
     "", True, False, True,
     New String() {"anoMes", "seqFolhaPagamento", "tipoFolha"})>
<DependenteDeAttribute(TipoEvento.IdentificacaoDeAgentePublicoAtivoInativoPensionista)>
<DependenteDeAttribute(TipoEvento.DadosFuncionaisDoAgentePublicoAtivo, Nothing, Nothing, Nothing, "DataMovimentoFuncionario", "Competencia")>
<DependenteDeAttribute(TipoEvento.DadosDoVinculoDePensionista)>
<DependenteDeAttribute(TipoEvento.DadosDoVinculoDeInativo)>
<DependenteDeAttribute(TipoEvento.ComponentesDaFolhaDePagamento)>
Public Class FolhaDePagamento
    Inherits Evento

    Private _TipoCalculoGP As TipoCalculo
    Private _SituacaoFuncional As Integer

    Private _TipoDeCalculoTce As Integer
    Private _Competencia As Date
    Private _DataUtilizacaoVerbaNaCompetenciaDoEvento As Date
    Private _AnoMes As Integer

    Private _SeqFolhaPagamentoGp As Integer

    Private _TipoFolha As Integer

    ' Responsável por guardar as informações da Folha paga
    Private _FolhaJson As List(Of FolhaPagamentoJSonItemDto)

    ''' <summary>
    ''' These totals are kept on the event, but the controller does not read them; it recomputes its
    ''' own sums from the items' lancamentos.
    ''' </summary>
    Private _VlTotProvento As Double
    Private _VlTotDesconto As Double
    ''' <summary>
    ''' This is separate from the UnidadeGestora value the controller copies into each root DTO.
    ''' </summary>
    Private _UnidadeGestora1 As String

    Public Sub New(classesEventos As List(Of Type),
                   classesJSonControllers As List(Of Type),
                   classesValidacoes As List(Of Type))
        MyBase.New(classesEventos, classesJSonControllers, classesValidacoes)
        ' FolhaJson starts as an empty list so the controller's LINQ query over it can enumerate
        ' even when the DAO adds no items; a later assignment through the setter replaces this
        ' list.
        FolhaJson = New List(Of FolhaPagamentoJSonItemDto)
    End Sub

    ''' <summary>
    ''' TipoCalculoGP, SituacaoFuncional, TipoDeCalculoTce and Competencia carry the DataAnnotations
    ''' Key attribute and together form the composite key. The controller groups by a different set,
    ''' using AnoMes and SeqFolhaPagamentoGp instead of SituacaoFuncional and Competencia.
    ''' </summary>
    <Key()>
    Public Property TipoCalculoGP() As TipoCalculo
        Get
            Return _TipoCalculoGP
        End Get
        Set(value As TipoCalculo)
            _TipoCalculoGP = value
        End Set
    End Property

    <Key()>
    Public Property SituacaoFuncional() As Integer
        Get
            Return _SituacaoFuncional
        End Get
        Set(value As Integer)
            _SituacaoFuncional = value
        End Set
    End Property

    <Key()>
    Public Property TipoDeCalculoTce() As Integer
        Get
            Return _TipoDeCalculoTce
        End Get
        Set(value As Integer)
            _TipoDeCalculoTce = value
        End Set
    End Property
    <Key()>
    Public Property Competencia() As Date
        Get
            Return _Competencia
        End Get
        Set(value As Date)
            _Competencia = value
        End Set
    End Property

    Public Property DataUtilizacaoVerbaNaCompetenciaDoEvento() As Date
        Get
            Return _DataUtilizacaoVerbaNaCompetenciaDoEvento
        End Get
        Set(value As Date)
            _DataUtilizacaoVerbaNaCompetenciaDoEvento = value
        End Set
    End Property

    Public Property AnoMes() As Integer
        Get
            Return _AnoMes
        End Get
        Set(value As Integer)
            _AnoMes = value
        End Set
    End Property

    Public Property SeqFolhaPagamentoGp() As Integer
        Get
            Return _SeqFolhaPagamentoGp
        End Get
        Set(value As Integer)
            _SeqFolhaPagamentoGp = value
        End Set
    End Property

    ''' <summary>
    ''' This property has no backing field. Every read asks FolhaDePagamentoDao for a sequence based
    ''' on Competencia, so each access may query the data store. The result can differ from the
    ''' stored SeqFolhaPagamentoGp, which is the value the controller groups by.
    ''' </summary>
    Public ReadOnly Property SeqFolhaPagamento As Integer
        Get
            Return FolhaDePagamentoDao.ObterSequenciaEnvio(Competencia)
        End Get
    End Property

    Public Property TipoFolha As Integer
        Get
            Return _TipoFolha
        End Get
        Set(value As Integer)
            _TipoFolha = value
        End Set
    End Property

    ''' <summary>
    ''' The base class's deadline is taken from DataUtilizacaoVerbaNaCompetenciaDoEvento. If that is
    ''' never set, DataLimite is Date's default value, 1 January of year 1.
    ''' </summary>
    Public Overrides ReadOnly Property DataLimite As Date
        Get
            Return DataUtilizacaoVerbaNaCompetenciaDoEvento
        End Get
    End Property

    Public Property FolhaJson As List(Of FolhaPagamentoJSonItemDto)
        Get
            Return _FolhaJson
        End Get
        Set(value As List(Of FolhaPagamentoJSonItemDto))
            _FolhaJson = value
        End Set
    End Property

    Public Property VlTotProvento As Double
        Get
            Return _VlTotProvento
        End Get
        Set(value As Double)
            _VlTotProvento = value
        End Set
    End Property

    Public Property VlTotDesconto As Double
        Get
            Return _VlTotDesconto
        End Get
        Set(value As Double)
            _VlTotDesconto = value
        End Set
    End Property

    Public Property UnidadeGestora1 As String
        Get
            Return _UnidadeGestora1
        End Get
        Set(value As String)
            _UnidadeGestora1 = value
        End Set
    End Property

    ''' <summary>
    ''' A new DAO is created on each call and receives this instance, so the loaded values land in
    ''' its properties rather than being returned.
    ''' </summary>
    Public Overrides Sub CarregarEvento()
        Dim dao As New FolhaDePagamentoDao
        dao.Carregar(Me)
    End Sub

End Class
