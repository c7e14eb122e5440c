''' <summary>
''' Groups function, subfunction and public-asset IDs with a lot number and a lot description. Every
''' value comes from the constructor. Id is read-only and is set once through its backing field,
''' while the others stay writable.
''' </summary>
Public Class clsBemPublicoObra
    Public Property IdFuncao As Short
    Public Property IdSubFuncao As Short
    Public Property IdBemPublico As Short
    Public ReadOnly Property Id As Integer
    Public Property NumeroLote As Short
    Public Property DescricaoLote As String

    Sub New(ByVal parIdFuncao As Short, ByVal parIdSubFuncao As Short, ByVal parIdBemPublico As Short, ByVal parId As Integer, ByVal parNumeroLote As Short, ByVal parDescricaoLote As String)
        IdFuncao = parIdFuncao
        IdSubFuncao = parIdSubFuncao
        IdBemPublico = parIdBemPublico
        _Id = parId
        NumeroLote = parNumeroLote
        DescricaoLote = parDescricaoLote
    End Sub
End Class
