' Sets the right-hand header and footer of each printed Excel page through the IChamavel callback.
' For "ImpressaoPagina", the text depends on the current page and the page total, and True is
' returned for any action.
Imports SULibrary

Public Class clsXLSTrataEventos
    Implements IChamavel

#Region "IChamavel"
    Private Function IChamavel_Chama(ParamArray parParametros() As Object) As Object Implements IChamavel.Chama
        Const INT_POS_ACAO = 0
        Const INT_POS_PAG_ATUAL = 2
        Const INT_POS_PAG_TOTAIS = 3

        Select Case parParametros(INT_POS_ACAO)
            Case "ImpressaoPagina"
#Region "Impressão"
                ' With 3 pages, page 1 gets "Continua" in its footer. Page 2 gets the continuation
                ' header and "Continua". Page 3 gets the continuation header with the plain page
                ' counter.
                If parParametros(INT_POS_PAG_TOTAIS) > 1 Then
                    If parParametros(INT_POS_PAG_ATUAL) = 1 Then
                        supXLSGravaParametros("<RODAPEDIREITO=Continua (<@PaginaAtual@>/<@PaginaFinal@>)>")
                    ElseIf parParametros(INT_POS_PAG_ATUAL) = parParametros(INT_POS_PAG_TOTAIS) Then
                        supXLSGravaParametros("<CABECALHODIREITO=Continuação" + vbCr + "<@Data@> <@Hora@>><RODAPEDIREITO=(<@PaginaAtual@>/<@PaginaFinal@>)>")
                    Else
                        supXLSGravaParametros("<CABECALHODIREITO=Continuação" + vbCr + "<@Data@> <@Hora@>><RODAPEDIREITO=Continua (<@PaginaAtual@>/<@PaginaFinal@>)>")
                    End If
                Else
                    supXLSGravaParametros("<RODAPEDIREITO=(<@PaginaAtual@>/<@PaginaFinal@>)>")
                End If
#End Region
        End Select
        Return True
    End Function
#End Region

End Class
