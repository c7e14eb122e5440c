' Bundles the criteria for selecting EFD-Reinf events. These are a unit or unit group, month and
' fiscal year, the transmissions to process, the taxpayer and two database handles. It also
' carries transmission and rectification flags with a receipt number.
Imports GARMETIX.Financeira.REINF.Dominio
Imports VBLibrary

Public Class FiltroEventoEFDReinfViewModel

    Public Property UG As Integer
    Public Property GrupoUG As String
    Public Property Mes As Integer
    Public Property Exercicio As Integer
    Public Property ListaTransmissao As List(Of GARMETIX.Financeira.Aplicacao.TransmissaoEFDReinfViewModel)
    Public Property Contribuinte As ContribuinteReinfViewModel
    Public Property DatabasePPA As DAODatabase
    Public Property DatabaseMVTO As DAODatabase
    Public Property EhTransmissao As Boolean
    Public Property EhRetificacao As Boolean
    Public Property NrRecibo As String

End Class
