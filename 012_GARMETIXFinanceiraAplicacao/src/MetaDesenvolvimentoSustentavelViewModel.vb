''' <summary>
''' A meta de um objetivo de desenvolvimento sustentável (Dominio.MetaDesenvolvimentoSustentavel)
''' na tela.
''' </summary>
Public Class MetaDesenvolvimentoSustentavelViewModel

    Public Property Id As Integer
    Public Property IdObjetivo As Integer
    Public Property Codigo As Integer
    Public Property Descricao As String
    Public Property Objetivo As ObjetivoDesenvolvimentoSustentavelViewModel

End Class
