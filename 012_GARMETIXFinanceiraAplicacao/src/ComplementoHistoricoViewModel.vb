''' <summary>
''' Holds one complementary-history record, keyed by management unit and number, with its text,
''' movement date, user and log description, plus a FluentValidation result and cascade mode so a
''' validator's outcome can travel with the data. The parameterless constructor leaves every
''' property at its default, while the full constructor copies the six data values but never sets
''' ValidationResult or CascadeMode.
''' </summary>
Public Class ComplementoHistoricoViewModel

#Region "Chave Primária"

    Public Property cdUnidadeGestora As Short
    Public Property nrComplHistorico As Integer

#End Region

    Public Property dsComplHistorico As String
    Public Property dtMovimento As DateTime
    Public Property cdUsuario As Integer

    Public Property DescricaoLog As String

    Public Property ValidationResult As FluentValidation.Results.ValidationResult
    Public Property CascadeMode As FluentValidation.CascadeMode

    Sub New()

    End Sub

    Sub New(cdUnidadeGestora As Short, nrComplHistorico As Integer, dsComplHistorico As String,
            dtMovimento As DateTime, cdUsuario As Integer, DescricaoLog As String)
        Me.cdUnidadeGestora = cdUnidadeGestora
        Me.nrComplHistorico = nrComplHistorico
        Me.dsComplHistorico = dsComplHistorico
        Me.dtMovimento = dtMovimento
        Me.cdUsuario = cdUsuario
        Me.DescricaoLog = DescricaoLog
    End Sub
End Class
