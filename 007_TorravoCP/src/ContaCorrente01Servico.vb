''' <summary>
''' Picks one IContaCorrente01 strategy when constructed and forwards every call to it. Callers get
''' state-specific conversions of source and application codes and a matching SQL filter without
''' knowing which state is active.
''' </summary>
Public Class ContaCorrente01Servico
    Private Property contaCorrente01 As IContaCorrente01
    Private Property exercicio As Integer

    Public Sub New(parExercicio As Integer, parEstado As String)
        exercicio = parExercicio
        ' The comparison is exact and case-sensitive, so "es" or " ES" falls through to the
        ' default ContaCorrente01.
        If parEstado = "ES" Then
            contaCorrente01 = New ContaCorrente01_ES(exercicio)
        ElseIf parEstado = "SP" Then
            contaCorrente01 = New ContaCorrente01_SP(exercicio)
        Else
            contaCorrente01 = New ContaCorrente01
        End If
    End Sub

    Public Function ObterPARACodigoFonteRecursoRestos(parDECodigoFonteRecurso As Integer) As Integer
        Try
            Return contaCorrente01.ObterPARACodigoFonteRecursoRestos(parDECodigoFonteRecurso)
        Catch ex As Exception
            ' Rewrapping keeps only the message, so callers see a plain Exception with a new stack
            ' trace.
            Throw New Exception(ex.Message)
        End Try
    End Function

    Public Function ObterPARACodigoAplicacao(parDECodigoAplicacao As Integer, pardtAnoEmissao As Integer) As Integer
        Try
            Return contaCorrente01.ObterPARACodigoAplicacao(parDECodigoAplicacao, pardtAnoEmissao)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Without a Try block, exceptions from the strategy reach the caller with their original type.
    ''' </summary>
    Public Function EhCodigoFonteRecursoRestosValida(parFonteRecurso As Integer) As Boolean
        Return contaCorrente01.EhCodigoFonteRecursoRestosValida(parFonteRecurso)
    End Function

    Public Function ObterCondicaoSQLParaConsulta() As String
        Return contaCorrente01.ObterCondicaoSQLParaConsulta()
    End Function

End Class
