''' <summary>
''' Data carrier for a process record: its number and type, a creditor and unit, registration dates,
''' location and court codes, display texts, and the creditors linked to it.
''' </summary>
Public Class ProcessoReinfViewModel

    Public Property id As Integer

    Public Property NrProcesso As String

    Public Property TipoProcesso As Integer

    Public Property cdCredor As Integer

    Public Property CodigoUnidadeGestoraCredor As Integer

    Public Property DataCadastro As Date

    ''' <summary>
    ''' Together with DataCadastro this gives a start and end for registration dates.
    ''' </summary>
    Public Property DataCadastroFinal As Date

    Public Property IdAutoria As Integer

    Public Property IdUF As String

    Public Property CdMunicipio As Integer

    Public Property cdVara As String

    Public Property nmFornecedor As String

    Public Property dsTipoProcesso As String

    Public Property dsAutoria As String

    ''' <summary>
    ''' It has no initializer, so it stays Nothing until assigned.
    ''' </summary>
    Public Property listaCredores As List(Of ProcessoReinfContribuinteViewModel)

End Class
