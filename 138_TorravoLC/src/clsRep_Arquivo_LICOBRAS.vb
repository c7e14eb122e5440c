''' <summary>
''' Supplies record 99 of the LICOBRAS file as a new object, without running any query.
''' </summary>
Public Class clsRep_Arquivo_LICOBRAS

#Region "Detalhamento 99"

    Class Detalhamento99
        Public Function GerarDetalhamento() As clsObj_Arquivo_LICOBRAS.Detalhamento_99
            'Não possui ocorrências.

            Dim objDetalhamento99 = New clsObj_Arquivo_LICOBRAS.Detalhamento_99

            Return objDetalhamento99
        End Function

    End Class
#End Region

End Class
