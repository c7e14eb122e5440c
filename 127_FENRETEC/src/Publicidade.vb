''' <summary>
''' Holds values only: auto-implemented properties with no logic. The two date properties are
''' Nullable(Of Date), so an unset date stays Nothing instead of taking Date's default value.
''' </summary>
Public Class Publicidade

    Public Property dataCompetencia As Nullable(Of Date)
    Public Property CdTipoDocumentoLegal As Integer

    Public Property idRetorno As Integer

    Public Property tipoTextoJuridico As Integer

    Public Property numeroTextoJuridico As String

    Public Property dataPublicacao As Nullable(Of Date)
    Public Property numeroSequencial As Integer

    Public Property tipoMeioComunicacao As Integer

    Public Property nomeVeiculoComunicacao As String

    Public Property indicativoReabertura As String


End Class
