''' <summary>
''' Plain data holder for one bank reconciliation control record: unit, sequence and year keys,
''' their origin values, and TCE submission and regularization data; its three string properties
''' start as empty strings rather than Nothing.
''' </summary>
Public Class ControleConciliacaoBancariaViewModel

    Public Property CodigoUnidadeGestora As Short
    Public Property NumeroSequencia As Integer
    Public Property Exercicio As Short
    Public Property ExercicioOrigem As Short
    Public Property NumeroSequenciaOrigem As Integer
    Public Property NumeroSequenciaEnviadaTCE As Integer
    Public Property DataEnvioTCE As Date
    Public Property RegularizacaoEnviada As String = ""
    Public Property DataRegularizacaoTCE As Date
    Public Property PermiteAlteracaoConcilia As String = ""
    Public Property PermiteAlteracaoRegulariza As String = ""

End Class
