Imports GP.Dominio
Imports System.ComponentModel.DataAnnotations
''' <summary>
''' Links this event to table DORVOLIX_EVENTOFUNCIONARIO_INGRESSO and to the service path
''' atosdepessoal/ingressocontrato/enviar.
''' </summary>
<TipoEvento(TipoEvento.IngressoEmpregoPublicoCltContratacaoPorTempoDeterminadoEstagiarioEmpregoEmComissao,
            "DORVOLIX_EVENTOFUNCIONARIO_INGRESSO",
            "atosdepessoal/ingressocontrato/enviar", "", False, False, True)>
<DependenteDe(TipoEvento.AtualizacaoDoCargoOuFuncao, "FUNCIONARIO", New String() {"cdCargo"}, New String() {"cdMatricula", "sqContrato"}, "", "", "")>
<DependenteDe(TipoEvento.IdentificacaoDeAgentePublicoAtivoInativoPensionista, "FUNCIONARIO", New String() {"cdMatricula", "sqContrato"}, New String() {"cdMatricula", "sqContrato"}, "", "", "")>
Public Class IngressoEmpregoPublico
    Inherits Evento

    ''' <summary>
    ''' Parâmetro de inicialização do evento, onde:
    ''' [0] - Colection com os tipo das classes deste evento
    ''' [1] - Colection com o tipo dos Json Controlers
    ''' [2] - Colection com o tipo das validações deste evento
    ''' </summary>
    ''' <param name="classesEventos"></param>
    ''' <param name="classesJSonControllers"></param>
    ''' <param name="classesValidacoes"></param>
    Public Sub New(classesEventos As List(Of Type), classesJSonControllers As List(Of Type), classesValidacoes As List(Of Type))
        MyBase.New(classesEventos, classesJSonControllers, classesValidacoes)
    End Sub

    ''' <summary>
    ''' cdMatricula and sqContrato together identify the employee contract this event refers to.
    ''' </summary>
    <Key>
    Public Property cdMatricula As Integer
    <Key>
    Public Property sqContrato As Integer

    Public Property DataPosse As Date
    ''' <summary>
    ''' The limit date of this event is its posse date.
    ''' </summary>
    Public Overrides ReadOnly Property DataLimite As Date
        Get
            Return DataPosse
        End Get
    End Property

    Public Overrides Sub CarregarEvento()
        Dim dao As New Torravo.GP.IngressoEmpregoPublicoDao()
        dao.Carregar(Me)
    End Sub

End Class
