Imports SULibrary
Imports VBLibrary

Partial Public Class clrMovimentoVariavel
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Drops the selection's work table (the one subTabWorkFuncionarioCriacao made) when the report
    ''' ends before Sair2, which drops it otherwise; "Funcionario" (no selection) is left alone.
    ''' </summary>
    Private Sub LimpaTempo(ByVal parTabela As Object)
        On Error Resume Next
        If parTabela <> "Funcionario" Then
            subTabWorkFuncionarioDelecao(parTabela)
        End If
    End Sub

    ''' <summary>
    ''' The contract's termination date (dd/mm/yyyy) when it falls in the month of parData (the
    ''' selection's date), else "": FuncionarioEspecifico tells a complementary termination (one on
    ''' file from an earlier month) by it.
    ''' </summary>
    Private Function supSelRescisao(ByVal parMatricula As Object, ByVal parContrato As Object, ByVal parData As Object) As String
        Dim locRescisao = supValorSQLParametros("SELECT dtRescisao FROM Funcionario WHERE cdMatricula = ? AND sqContrato = ?",
                                               glbDataBaseEmpresa, Val(parMatricula), Val(parContrato))
        If locRescisao Is Nothing OrElse Not IsDate(locRescisao) OrElse Not IsDate(parData) Then Return ""
        If Year(CDate(locRescisao)) <> Year(CDate(parData)) OrElse Month(CDate(locRescisao)) <> Month(CDate(parData)) Then Return ""
        Return VB6Methods.Format6(CDate(locRescisao), "dd/mm/yyyy", 0, 0)
    End Function

End Class
