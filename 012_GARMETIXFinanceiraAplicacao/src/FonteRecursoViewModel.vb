''' <summary>
''' Plain data holder for one funding source record, with codes, descriptions, situation, validity
''' date and creation year and month; it has no logic, and Codigo and ID are separate integer
''' properties.
''' </summary>
Public Class FonteRecursoViewModel
    Public Property Codigo As Integer
    Public Property Descricao As String
    Public Property TipoVinculo As Integer
    Public Property DescricaoFinalidade As String
    Public Property CodigoFonteRecursoTC As Integer
    Public Property CodigoConvenio As String
    Public Property IDSituacao As Integer
    Public Property DataVigencia As Date
    Public Property AnoCriacao As Integer
    Public Property MesCriacao As Integer
    Public Property CodigoIdentificadorUso As Integer
    Public Property CodigoGrupoDestinoRecurso As Integer
    Public Property CodigoEspecificacaoDestinoRecurso As Integer
    Public Property ID As Integer
End Class
