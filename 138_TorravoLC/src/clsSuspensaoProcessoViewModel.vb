''' <summary>
''' Carries one suspension of a bid process between the service and the screen. It holds the
''' suspension, its act, the optional resumption and the linked occurrence determinations. The full
''' constructor only copies its eleven arguments into the matching properties, in the order that
''' CarregaSuspensao passes them. The empty constructor leaves each property at its default: 0 for
''' the integers, Nothing for the strings and nullable IDs, and Date.MinValue for the dates. The
''' motive and determination IDs are nullable, and Exclui treats a null IdMotivoRetomada, as read
''' from the DAO, as a suspension that was never resumed.
''' </summary>
Public Class clsSuspensaoProcessoViewModel

    Public Sub New()

    End Sub

    Public Sub New(
                   ByVal id As Integer,
                   ByVal codigo As Integer,
                   ByVal descricaoSuspensao As String,
                   ByVal dataSuspensao As Date,
                   ByVal atoSuspensao As String,
                   ByVal dataRetomada As Date,
                   ByVal idMotivoRetomada As System.Nullable(Of System.Int32),
                   ByVal descricaoRetomada As String,
                   ByVal idProcessoLicitatorio As Integer,
                   ByVal idDeterminacaoSuspensao As System.Nullable(Of System.Int32),
                   ByVal idDeterminacaoRetomada As System.Nullable(Of System.Int32)
    )

        Me.Id = id
        Me.Codigo = codigo
        Me.DescricaoSuspensao = descricaoSuspensao
        Me.DataSuspensao = dataSuspensao
        Me.AtoSuspensao = atoSuspensao
        Me.DataRetomada = dataRetomada
        Me.IdMotivoRetomada = idMotivoRetomada
        Me.DescricaoRetomada = descricaoRetomada
        Me.IdProcessoLicitatorio = idProcessoLicitatorio
        Me.IdDeterminacaoSuspensao = idDeterminacaoSuspensao
        Me.IdDeterminacaoRetomada = idDeterminacaoRetomada

    End Sub

    Public Property Id As Integer

    Public Property Codigo As Integer
    Public Property DescricaoSuspensao As String
    Public Property DataSuspensao As Date
    Public Property AtoSuspensao As String

    Public Property DataRetomada As Date
    Public Property IdMotivoRetomada As Integer?
    Public Property DescricaoRetomada As String

    Public Property IdProcessoLicitatorio As Integer

    Public Property IdDeterminacaoSuspensao As Integer?
    Public Property IdDeterminacaoRetomada As Integer?

End Class
