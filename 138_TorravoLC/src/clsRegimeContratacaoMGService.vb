''' <summary>
''' Limits and checks regimes by TCE code according to the process finality.
''' RetornaListaRegimesContratacaoValidos maps the finality's TCE code to the allowed regime codes.
''' "1" gives 1 to 4, plus 6, 7 and 8 when clsLeiLicitacaoRepository returns 2 for
''' parIdLeiLicitacao. "7", any other value and an empty lookup give 1 to 5. MontaWhereConsulta
''' turns that list into a filter, e.g. " WHERE R.cdRegimeTCE IN (1,2,3,4,5)". Valida rebuilds the
''' list, maps the entered code through RetornaCdRegimeTCE and reports the SICOM message when the
''' result is not listed, so an unknown regime, which maps to 0, is rejected.
''' </summary>
Friend Class clsRegimeContratacaoMGService
    Inherits clsRegimeContratacaoBaseService

    Protected Overrides Function MontaWhereConsulta(parcdFinalidade As Short, parcdTipoProcesso As Short, parcdTipoModalidade As Short, parTpCredenciamento As Short, 
                                                    parIsPregaoEletronico As Short, parInEletronica As Short, parIdLeiLicitacao As Integer) As String

        Dim ListaRegimesContratacao As List(Of Short) = RetornaListaRegimesContratacaoValidos(parcdFinalidade, parIdLeiLicitacao)

        If ListaRegimesContratacao.Count > 0 Then
            Return String.Format(" WHERE R.cdRegimeTCE IN ({0})", String.Join(",", ListaRegimesContratacao))
        Else
            Return String.Empty
        End If

    End Function

    Protected Overrides Sub Valida(parcdFinalidade As Short, parcdRegimeContratacao As Short, parProcesso As IProcesso, parIsConcessao As Boolean, parIdLeiLicitacao As Integer)

        If parcdRegimeContratacao <> 0 Then

            Dim cdRegimeTCE As Short = RetornaCdRegimeTCE(parcdRegimeContratacao)
            Dim ListaRegimesContratacao As List(Of Short) = RetornaListaRegimesContratacaoValidos(parcdFinalidade, parIdLeiLicitacao)

            If ListaRegimesContratacao.Count > 0 AndAlso ListaRegimesContratacao.Exists(Function(x) x.Equals(cdRegimeTCE)) = False Then
                LancaMsgValidacao(String.Format(My.Resources.MsgValidacaoRegimeContratacaoTCE, "SICOM"))

            End If

        End If

    End Sub

    Private Function RetornaListaRegimesContratacaoValidos(parcdFinalidade As Short, parIdLeiLicitacao As Integer) As List(Of Short)

        Dim ListaRegimesContratacao As New List(Of Short)

        Select Case RetornaCdFinalidadeTCE(parcdFinalidade)
            Case "1"
                ListaRegimesContratacao.Add(1)
                ListaRegimesContratacao.Add(2)
                ListaRegimesContratacao.Add(3)
                ListaRegimesContratacao.Add(4)

                If clsLeiLicitacaoRepository.RetornarCodigo(parIdLeiLicitacao) = 2 Then
                    ListaRegimesContratacao.Add(6)
                    ListaRegimesContratacao.Add(7)
                    ListaRegimesContratacao.Add(8)
                End If

            Case "7"
                ListaRegimesContratacao.Add(1)
                ListaRegimesContratacao.Add(2)
                ListaRegimesContratacao.Add(3)
                ListaRegimesContratacao.Add(4)
                ListaRegimesContratacao.Add(5)

            Case Else
                ListaRegimesContratacao.Add(1)
                ListaRegimesContratacao.Add(2)
                ListaRegimesContratacao.Add(3)
                ListaRegimesContratacao.Add(4)
                ListaRegimesContratacao.Add(5)

        End Select

        Return ListaRegimesContratacao

    End Function

End Class
