''' <summary>
''' Chooses, by item type, one of three movement implementations behind IMovimento and saves through
''' it. InicializaMovimento must run before Grava, because Grava works only through the chosen
''' strategy. After a new movement saves successfully, Grava also records an operation-sequence
''' entry for inclusions, reevaluations and write-offs, using the item code and the movement key.
''' </summary>
Public Class clsMovimento

#Region "Membros de Dados"
    Private glfMovimentoStrategy As IMovimento

#End Region

#Region "Propriedades"

    Public ReadOnly Property Movimento As IMovimento
        Get
            Movimento = glfMovimentoStrategy
        End Get
    End Property

#End Region

#Region "Métodos"

    Public Sub InicializaMovimento(pTipoItem As Short)

        Select Case pTipoItem
            ' 0 is patrimonial, 1 is temporary possession and 2 is rented; any other value leaves
            ' the current strategy as it was.
            Case 0':MOVIMENTO PATRIMONIAL
                glfMovimentoStrategy = New clsMovimentoPatrimonial
            Case 1 'p/ MOVIMENTO DE ITENS POSSE TEMPORÁRIA
                glfMovimentoStrategy = New clsMovimentoComodato
            Case 2 ': MOVIMENTO DE ITENS LOCADOS
                glfMovimentoStrategy = New clsMovimentoAlugado
        End Select

    End Sub

    Public Function Grava() As Boolean
        Grava = False

        Try
            Dim mboMovimentoNovo As Boolean = False

            ' Read before the strategy saves, so the test reflects the key as it was before
            ' saving, with 0 meaning new.
            mboMovimentoNovo = (Me.glfMovimentoStrategy.ChMovimento = 0)

            If Not glfMovimentoStrategy.Grava Then
                Exit Function
            End If
            'Caso seja um movimento novo
            If mboMovimentoNovo Then
                'Grava na talela de Sequencia de Operação para Regras
                Select Case Me.Movimento.inTipoMovimento
                    'Inclusão
                    Case "I"
                        If Not funGravaSequeciaOperacao(Me.Movimento.CDItem, 1, Me.Movimento.ChMovimento) Then Exit Function
                    Case "R" 'Reavalicao
                        If Not funGravaSequeciaOperacao(Me.Movimento.CDItem, 3, Me.Movimento.ChMovimento) Then Exit Function
                    Case "B" 'Baixa
                        If Not funGravaSequeciaOperacao(Me.Movimento.CDItem, 2, Me.Movimento.ChMovimento) Then Exit Function
                End Select
            End If


            Grava = True

        Catch ex As Exception
            supTrataErro(Err, ErrorToString)
            Exit Function
        End Try

    End Function

#End Region

End Class
