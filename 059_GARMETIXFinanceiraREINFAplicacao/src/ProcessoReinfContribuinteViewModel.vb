''' <summary>
''' Plain data carrier that pairs a process id with a creditor code and the code of that creditor's
''' unit.
''' </summary>
Public Class ProcessoReinfContribuinteViewModel

    Public Property Id As Integer

    Public Property IdProcesso As Integer

    Public Property CodigoCredor As Integer

    Public Property CodigoUnidadeGestoraCredor As Integer

End Class
