' Describes the two quantity-validation rules, pairing each enum code with a short name and an
' explanatory text. The constructor fills both texts from the code, and Lista returns one instance
' for Informativa followed by one for Restritiva.
Imports LC.VO

Public Class clsParametroRegraValidacaoQtdReqRP

    Private glfCodigo As enuRegraValidacaoQtdReqRP
    Private glfDescricao As String
    Private glfDescricaoRegra As String

    Public Sub New(pCodigo As enuRegraValidacaoQtdReqRP)

        glfCodigo = pCodigo

        ' A code other than these two leaves both texts as Nothing while Codigo still holds the
        ' value passed in.
        Select Case glfCodigo

            Case enuRegraValidacaoQtdReqRP.Informativa
                glfDescricao = "Informativa"
                glfDescricaoRegra = "Ao ultrapassar a quantidade adjudicada o usuário será informado e será questionado " & vbCrLf &
                                    "se deseja prosseguir com a gravação da Requisição para Pedido de Empenho."

            Case enuRegraValidacaoQtdReqRP.Restritiva
                glfDescricao = "Restritiva"
                glfDescricaoRegra = "Ao ultrapassar a quantidade adjudicada o usuário será informado e será impedido " & vbCrLf &
                                    "de prosseguir com a gravação da Requisição para Pedido de Empenho."

        End Select

    End Sub

    ''' <summary>
    ''' Leaves Codigo at the enum default and both texts as Nothing. It lets an instance be created
    ''' just to call Lista.
    ''' </summary>
    Public Sub New()

    End Sub

    Public ReadOnly Property DescricaoRegra() As String
        Get
            DescricaoRegra = glfDescricaoRegra
        End Get
    End Property

    Public ReadOnly Property Descricao() As String
        Get
            Descricao = Me.glfDescricao
        End Get
    End Property

    Public ReadOnly Property Codigo() As enuRegraValidacaoQtdReqRP
        Get
            Codigo = Me.glfCodigo
        End Get
    End Property

    ''' <summary>
    ''' Does not use the instance's own state and builds a new list on every call. The list always
    ''' holds the rules in the order Informativa, Restritiva.
    ''' </summary>
    Public Function Lista() As List(Of clsParametroRegraValidacaoQtdReqRP)

        Dim lLista As List(Of clsParametroRegraValidacaoQtdReqRP) = Nothing

        Try

            lLista = New List(Of clsParametroRegraValidacaoQtdReqRP)()

            lLista.Add(New clsParametroRegraValidacaoQtdReqRP(enuRegraValidacaoQtdReqRP.Informativa))
            lLista.Add(New clsParametroRegraValidacaoQtdReqRP(enuRegraValidacaoQtdReqRP.Restritiva))

        Catch ex As Exception

        End Try

        Lista = lLista

    End Function

End Class
