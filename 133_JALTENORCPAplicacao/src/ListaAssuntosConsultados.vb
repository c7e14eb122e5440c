' Keeps a list of consulted subject items and manages which are selected and in what order they
' appear. Selection is a flag on each item, set in bulk or by predicate, and read back by
' Selecionados or the narrower AptosParaGeracao, which also drops items in two waiting statuses.
' Ordering rewrites the list in place: one order for consultation built from three stable LINQ
' sorts, another for transmission using the nested comparer.
Imports JALTENOR.CP.Dominio

Public Class ListaAssuntosConsultados
    Inherits List(Of JALTENOR.CP.Aplicacao.EsfingeAssuntoViewModel)

    ''' <summary>
    ''' Sets the flag on every item to the given value, so it both selects and clears all.
    ''' </summary>
    Public Sub AlterarSelecaoAssuntos(ByVal selecionado As Boolean)
        For Each objAssuntoVO As EsfingeAssuntoViewModel In Me
            objAssuntoVO.Selecionado = selecionado
        Next
    End Sub

    ''' <summary>
    ''' Only sets matches to True; items failing the predicate keep their current flag, so call
    ''' AlterarSelecaoAssuntos(False) first for an exact selection.
    ''' </summary>
    Public Sub SelecionaPorPredicate(ByVal predicate As Predicate(Of JALTENOR.CP.Aplicacao.EsfingeAssuntoViewModel))
        For Each objAssunto As EsfingeAssuntoViewModel In Me.FindAll(predicate)
            objAssunto.Selecionado = True
        Next
    End Sub

#Region " Ordenação "

    Public Function Selecionados() As System.Collections.Generic.List(Of JALTENOR.CP.Aplicacao.EsfingeAssuntoViewModel)
        Return Me.FindAll(Function(x) x.Selecionado)
    End Function

    ''' <summary>
    ''' Returns selected items whose status is neither AguardandoRetorno nor
    ''' ImportadoAguardandoGeracao, or an empty list when none qualify.
    ''' </summary>
    Friend Function AptosParaGeracao() As System.Collections.Generic.List(Of JALTENOR.CP.Aplicacao.EsfingeAssuntoViewModel)
        Return Me.FindAll(Function(x) x.Selecionado AndAlso x.Status <> ESfingeConstantes.enuStatusAssunto.AguardandoRetorno AndAlso Not x.Status = ESfingeConstantes.enuStatusAssunto.ImportadoAguardandoGeracao)
    End Function

    ''' <summary>
    ''' OrderBy and OrderByDescending are stable, so the last sort is the primary key: Prazo
    ''' descending, then Assunto.Codigo ascending, then Operacao.Codigo descending. Example: two
    ''' items with equal Prazo and Assunto keep operation order, code 3 before code 1.
    ''' </summary>
    Friend Sub AplicaOrdenacaoConsulta()

        Dim porOperacao As System.Collections.Generic.List(Of JALTENOR.CP.Aplicacao.EsfingeAssuntoViewModel) _
            = Me.OrderByDescending(Function(x) x.Operacao.Codigo).ToList

        Dim porAssunto As System.Collections.Generic.List(Of JALTENOR.CP.Aplicacao.EsfingeAssuntoViewModel) _
            = porOperacao.OrderBy(Function(x) x.Assunto.Codigo).ToList

        Dim assuntos As System.Collections.Generic.List(Of JALTENOR.CP.Aplicacao.EsfingeAssuntoViewModel) _
            = porAssunto.OrderByDescending(Function(x) CInt(x.Prazo)).ToList

        ' The sorted copy was materialized by ToList before clearing; a lazy query here would read
        ' an emptied list. Refilling Me keeps references held by callers valid.
        Me.Clear()
        Me.AddRange(assuntos)
    End Sub

    ''' <summary>
    ''' List.Sort is not stable, so items the comparer calls equal may swap places.
    ''' </summary>
    Public Sub AplicaOrdenacaoTransmissao()
        Me.Sort(New AssuntoTransmissaoComparer)
    End Sub

#End Region

    Public Class AssuntoTransmissaoComparer
        Implements IComparer(Of EsfingeAssuntoViewModel)

        ''' <summary>
        ''' Orders by operation code ascending, then by subject value under the existing reversal
        ''' rule, then by DataMovimento, dtPublicacao and DataEmissaoEmpenho ascending; the first
        ''' nonzero step decides.
        ''' </summary>
        Public Function Compare(ByVal x As EsfingeAssuntoViewModel, ByVal y As EsfingeAssuntoViewModel) As Integer Implements System.Collections.Generic.IComparer(Of EsfingeAssuntoViewModel).Compare

            Dim ret As Integer

            Dim revCompareAssunto As Boolean = (x.Operacao.Codigo = ESfingeConstantes.enuTipoOperacao.Alteracao OrElse x.Operacao.Codigo = ESfingeConstantes.enuTipoOperacao.Cancelamento)
            ret = x.Operacao.Codigo.CompareTo(y.Operacao.Codigo)

            If ret = 0 Then
                ret = RetornaValorAssunto(x).CompareTo(RetornaValorAssunto(y))
                'se for alteração ou cancelamento, métodos vão ficar em ordem descendente
                If revCompareAssunto Then ret *= -1
            End If

            If ret = 0 Then ret = x.DataMovimento.CompareTo(y.DataMovimento)
            If ret = 0 Then ret = x.dtPublicacao.CompareTo(y.dtPublicacao)
            If ret = 0 Then ret = x.DataEmissaoEmpenho.CompareTo(y.DataEmissaoEmpenho)

            Return ret

        End Function


        Private Function RetornaValorAssunto(ByVal assunto As EsfingeAssuntoViewModel) As Byte
            Return 100
        End Function
    End Class
End Class
