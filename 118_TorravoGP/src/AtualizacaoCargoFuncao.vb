' Declares the event type for a change to a cargo or function, registered under
' TipoEvento.AtualizacaoDoCargoOuFuncao, whose fields are filled by AtualizacaoCargoFuncaoDao. Its
' deadline is taken from the publication date of the legal document.
Imports GP.Dominio
Imports GP.DAO
Imports System.ComponentModel.DataAnnotations
Imports SULibrary
Imports VBLibrary

<TipoEvento(TipoEvento.AtualizacaoDoCargoOuFuncao, "DORVOLIX_EVENTOCARGO", "atosdepessoal/atualizacaocargo/enviar", "atosdepessoal/atualizacaocargocomplemento/enviar", False, False, True)>
Public Class AtualizacaoCargoFuncao

    Inherits Evento

    ''' <summary>
    ''' EventosController builds events flagged as automatic through Activator.CreateInstance with
    ''' exactly these three type lists, so this signature must be kept.
    ''' </summary>
    Sub New(classesEventos As List(Of Type), classesJSonControllers As List(Of Type), classesValidacoes As List(Of Type))

        MyBase.New(classesEventos, classesJSonControllers, classesValidacoes)

    End Sub

    <[Key]()> _
    Public Property CdCargo As Integer
    Public Property CdTipoDocumentoLegal As Integer
    Public Property DtAnoDocumentoLegal As Integer
    Public Property NrDocumentoLegal As String
    Public Property DataPublicacaoDocumento As Date

    ''' <summary>
    ''' The deadline is simply the publication date, so it is only meaningful after CarregarEvento
    ''' has filled DataPublicacaoDocumento.
    ''' </summary>
    Public Overrides ReadOnly Property DataLimite As Date
        Get
            Return DataPublicacaoDocumento
        End Get
    End Property

    Public Property EventoUid As Guid

    ''' <summary>
    ''' The DAO receives this instance and writes the loaded values straight into its properties.
    ''' </summary>
    Public Overrides Sub CarregarEvento()
        Dim dao = New AtualizacaoCargoFuncaoDao()
        dao.Carregar(Me)
    End Sub

End Class
