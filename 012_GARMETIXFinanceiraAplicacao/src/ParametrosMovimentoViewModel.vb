' Holds movement parameters as plain settable properties, mostly Short flags and counts, plus one
' derived Audesp switch. The FluentValidation result and cascade mode slots are set from outside
' this class, since nothing here fills them.
Imports GARMETIX.Financeira.Dominio

Public Class ParametrosMovimentoViewModel

    Public Property nrSerie As String
    Public Property nrVersaoSistema As String

    Public Property idUtilizaMeta As Short
    Public Property idApropriacaoRetencao As Short
    Public Property idPlanoContasAudesp As Short
    Public Property nrDiasVenctoEmpenho As Short
    Public Property ControleOCP As ControleOCP
    Public Property PermiteContratoZerado As Short
    Public Property DataMovimento As DateTime
    Public Property BloqueiaDataMovimentoFutura As String

    ''' <summary>
    ''' Recomputed on every read rather than stored: True only when idPlanoContasAudesp is exactly
    ''' 2, so 0 or 1 give False.
    ''' </summary>
    Public ReadOnly Property UsaAudesp As Boolean
        Get
            Return idPlanoContasAudesp = 2
        End Get
    End Property

    Public Property ValidationResult As FluentValidation.Results.ValidationResult
    Public Property CascadeMode As FluentValidation.CascadeMode

End Class
