Imports [AS].Comum

Public Class clsFENRETEC_SituacaoTransmissaoRepository
    
    Public Class clsSituacaoTransmissao
    
        Public Sub New(id As Integer, codigo As Integer, descricao As String)
            Me.Id = id
            Me.Codigo = codigo
            Me.Descricao = descricao
        End Sub
    
        Public Sub New()
        End Sub
    
        Property Id As Integer

        <AttributeCampoCombo(True)>
        Property Codigo As Integer

        <AttributeCampoCombo(False)>
        Property Descricao As String
    
    End Class
    
    Public Class clsListaSituacaoTransmissao
        Inherits List(Of clsSituacaoTransmissao)
    
        Public Sub New()
        End Sub
    
    End Class
    
    Public Shared Function RetornaListaSituacaoTransmissao() As clsListaSituacaoTransmissao
    
        Dim lista As New clsListaSituacaoTransmissao 
        
        ' This placeholder, with id and code 0, is added before any database row, so it is always
        ' first.
        lista.Add(New clsSituacaoTransmissao(0, 0, "Todos"))
        
        ' ToList loads every row before the filter runs, and rows whose Codigo is 4 are then
        ' dropped.
        For Each situacao In clsSQL.EnumeraSql(Of clsSituacaoTransmissao)(RetornaSQLSituacaotransmissaoTCE).ToList.Where(Function(x) x.Codigo <> 4)
            lista.Add(situacao)
        Next
    
        Return lista
    End Function

    Public Shared Function RetornaListaSituacaoTransmissaoConsulta() As clsListaSituacaoTransmissao
        Dim lista As New clsListaSituacaoTransmissao
        AdicionaEnumCombo(lista, clsESfingeEnumerator.enuSituacaoTransmissaoConsulta.Todos)
        AdicionaEnumCombo(lista, clsESfingeEnumerator.enuSituacaoTransmissaoConsulta.Pendente)
        AdicionaEnumCombo(lista, clsESfingeEnumerator.enuSituacaoTransmissaoConsulta.Processando)
        AdicionaEnumCombo(lista, clsESfingeEnumerator.enuSituacaoTransmissaoConsulta.Realizada)
        AdicionaEnumCombo(lista, clsESfingeEnumerator.enuSituacaoTransmissaoConsulta.TransmissaoComErro)
        Return lista
    End Function

    Private Shared Sub AdicionaEnumCombo(listaRetorno As clsFENRETEC_SituacaoTransmissaoRepository.clsListaSituacaoTransmissao, transmissao As clsESfingeEnumerator.enuSituacaoTransmissaoConsulta)
        ' Id is always 0 here. The enum value becomes Codigo, and its text comes from
        ' clsEnumValueUtils.BuscaDescricao.
        listaRetorno.Add(New clsSituacaoTransmissao(0, transmissao, clsEnumValueUtils.BuscaDescricao(transmissao)))
    End Sub

    Public Shared Function RetornaSQLSituacaotransmissaoTCE() As String
        Return "SELECT ID, CODIGO, DESCRICAO FROM FENRETEC_SITUACAO_TRANSMISSAO"
    
    End Function
    
    Public Shared Function RetornaId(codigo As clsESfingeEnumerator.enuSituacaoTransmissao) As Integer
    
        ' The enum is converted to Short and written into the SQL text, so the query compares
        ' against its numeric value.
        Dim Sql = String.Format("SELECT ID FROM FENRETEC_SITUACAO_TRANSMISSAO WHERE CODIGO = {0}", CShort(codigo))   
    
        Return clsSQL.LerValorAsInteger(Sql)
        
    End Function
    
End Class
