''' <summary>
''' Holds one justification record as plain auto-implemented properties with no logic. Codes are
''' Int16 or Integer, the process number is a String, and unset dates stay DateTime.MinValue.
''' </summary>
Public Class OrdemCronologicaJustificativaViewModel
    Public Property Id As Integer

    Public Property CodigoUnidadeGestora As Int16
    Public Property NumeroSequenciaPagamento As Integer
    Public Property DescricaoJustificativa As String
    Public Property AnoProcessoAdministrativo As Int16
    Public Property NumeroProcessoAdministrativo As String
    Public Property CodigoUsuarioJustificativa As Int16
    Public Property DataCriacaoJustificativa As DateTime
    Public Property DataAlteracaoJustificativa As DateTime
    Public Property Id_OrdemCronologicaPagamento As Integer
End Class
