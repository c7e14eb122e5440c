' Service layer over SaldoContaContabilDAO. One method lists the accounts with movement up to the
' earliest blocked month across management units. The other returns the cumulative period balances
' and turns a failed load into an exception.
Imports GARMETIX.Financeira.Dominio.Core
Imports SULibrary

Public Class SaldoContaContabilServico

    Public Function ObterContasContabeisMovimentadasMesBloqueado(parExercicio As Short) As HashSet(Of Integer)

        Dim locContas As New HashSet(Of Integer)
        Dim locSaldoContaContabilDAO As New SaldoContaContabilDAO
        Dim locEncerramento As New clsEncerramentoMensal
        Dim locDadosSaldos As clsContainer

        Dim locMesFinalBloqueado = locEncerramento.ObterMesFinalBloqueadoporUG(parExercicio)
        Dim locMesBloqueadoTabela As Short = 0
        Dim locFiltroUG As String = String.Empty

        ' With no blocked unit, no query runs and the set stays empty.
        If (locMesFinalBloqueado.Count > 0) Then
            Dim locListaMeses = locMesFinalBloqueado.Values.ToList
            ' The earliest blocked month applies to all units: if one unit is blocked through
            ' month 5 and another through month 3, months 1 to 3 are scanned for both.
            locMesBloqueadoTabela = locListaMeses.Min(Function(a) a)
            locFiltroUG = $"({String.Join(",", locMesFinalBloqueado.Keys.ToList)})"
            ' A failed load returns the empty set, which looks the same as having no movement.
            If Not locSaldoContaContabilDAO.CarregaValoresTabelaSaldo(locFiltroUG, 1, locMesBloqueadoTabela, locDadosSaldos) Then
                Return locContas
            End If

            While Not locDadosSaldos.EOF
                If (locDadosSaldos.FieldByName("vlDebito").AsCurrency <> 0 OrElse
                    locDadosSaldos.FieldByName("vlCredito").AsCurrency <> 0) Then
                    ' The same account can come back once per unit, so the set keeps it only once.
                    If (locContas.Contains(locDadosSaldos.FieldByName("cdContaContabil").AsInteger) = False) Then
                        locContas.Add(locDadosSaldos.FieldByName("cdContaContabil").AsInteger)
                    End If
                End If
                locDadosSaldos.MoveNext()
            End While

        End If

        Return locContas

    End Function

    Public Function ObterSaldosporPeriodoLRF(parExercicio As Short, parListaUGs As String, parMesFinal As Short, parFiltroNiveis As String) As clsContainer

        Dim locDAO As New SaldoContaContabilDAO
        Dim locDadosSaldos As New clsContainer

        If Not locDAO.ObterSaldosQuadrimestraiseSemestrais(parExercicio, parListaUGs, parMesFinal, parFiltroNiveis, locDadosSaldos) Then
            ' Failure surfaces here as an exception instead of the DAO's False result.
            Throw New Exception("ObterSaldosQuadrimestraisLRF: Não foi possível obter o saldo contábil.")
        End If

        Return locDadosSaldos

    End Function

End Class
