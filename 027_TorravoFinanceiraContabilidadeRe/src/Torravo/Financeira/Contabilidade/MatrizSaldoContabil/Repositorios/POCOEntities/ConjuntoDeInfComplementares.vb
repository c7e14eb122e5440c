Namespace Global.Torravo.Financeira.Contabilidade.MatrizSaldoContabil.Repositorios.POCOEntities
    ''' <summary>
    ''' One set of complementary information of the MSC. Its current account (conta corrente TCE)
    ''' is 100 + Codigo.
    ''' </summary>
    Public Class ConjuntoDeInfComplementares
        Public Property Codigo As Integer
        Public Property Descricao As String
        ''' <summary>The siglas of the set's items joined by "-", such as "PO-FR-CF".</summary>
        Public Property CodigosInformacoesComplementares As String

        ''' <summary>
        ''' The set's items keyed by sigla, in the order of CodigosInformacoesComplementares. Built
        ''' anew on each read, so it follows any change of the codes; no codes give no items.
        ''' </summary>
        Public ReadOnly Property InformacoesComplementares As Dictionary(Of String, InformacaoComplementar)
            Get
                Dim locItens As New Dictionary(Of String, InformacaoComplementar)
                If Not String.IsNullOrEmpty(CodigosInformacoesComplementares) Then
                    For Each locSigla In CodigosInformacoesComplementares.Split("-"c)
                        locItens.Add(locSigla, New InformacaoComplementar With {.Codigo = locSigla})
                    Next
                End If
                Return locItens
            End Get
        End Property
    End Class
End Namespace
