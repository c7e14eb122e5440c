' Overrides the base service's WHERE builder for licitação types, basing the clause on
' pMaiorDescontoTabelaPreco, pConcessao and pCodigoFinalidadeProcesso. With maior desconto set,
' the result narrows to TCE code 5. Otherwise the TCE codes 21 to 29 form one set, which is either
' the only set allowed or the set excluded.
Imports VBLibrary
Imports [AS].Comum
Imports System.Text

Friend Class clsTipoLicitacaoSCService
    Inherits clsTipoLicitacaoBaseService

    Protected Overrides Function MontaWhereConsulta(pCodigoTipoProcesso As Short,
                                         pCodigoTipoModalidade As Short,
                                         pCodigoFinalidadeProcesso As Short,
                                         pDataExpedicao As Date,
                                         pCredenciamento As Short,
                                         pPregaoEletronico As Short,
                                         pInEletronica As Short,
                                         pConcessao As Boolean,
                                         pMaiorDescontoTabelaPreco As Boolean,
                                         parIdLeiLicitacao As Integer) As String

        Dim stbSQL As New StringBuilder

        If pMaiorDescontoTabelaPreco Then
            stbSQL.AppendLine(String.Format(" WHERE TL.cdTipoLicitacaoTCE = {0}", CShort(5)))
        Else
            ' Only a call with pConcessao True and purpose enuFinalidadeProcesso.Concessao keeps
            ' the listed codes, giving IN (21 to 29). pConcessao True with any other purpose, or
            ' pConcessao False, gives NOT IN.
            If pConcessao Then
                If pCodigoFinalidadeProcesso = enuFinalidadeProcesso.Concessao Then
                    stbSQL.AppendLine(" WHERE TL.cdTipoLicitacaoTCE IN")
                Else
                    stbSQL.AppendLine(" WHERE TL.cdTipoLicitacaoTCE NOT IN")
                End If
            Else
                stbSQL.AppendLine(" WHERE TL.cdTipoLicitacaoTCE NOT IN")
            End If

            ' The code list is appended after the IN or NOT IN line, so each branch above ends
            ' with the keyword alone and leaves the parentheses to this line.
            stbSQL.AppendLine(String.Format(" ({0},
                                  {1},
                                  {2},
                                  {3},
                                  {4},
                                  {5},
                                  {6},
                                  {7},
                                  {8}) ",
                     CShort(21),
                     CShort(22),
                     CShort(23),
                     CShort(24),
                     CShort(25),
                     CShort(26),
                     CShort(27),
                     CShort(28),
                     CShort(29)))

        End If
        Return stbSQL.ToString
    End Function
End Class
