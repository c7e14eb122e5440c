' Supplies the SQL for the ContaCorrenteFornecedor view: every column of that table, read from the
' database named by glbSistema.IntegracaoCM.NomeBase, with Tipo fixed at Cadastros.
Imports [AS].Comum

'/ <summary>
'/ Classe de implementação da view clsView_ContaCorrenteFornecedor
'/ </summary>
Public Class clsView_ContaCorrenteFornecedor
  Inherits Global.[AS].Comum.clsViewBase

  Private _Tipo As TTipoView = TTipoView.Cadastros

  Public Overrides ReadOnly Property Tipo() As TTipoView
    Get
      Return _Tipo
    End Get
  End Property

  Protected Overrides Sub AdicionaSQL(ByVal query As Global.[AS].Comum.clsQuery)
    query.Append("SELECT * FROM {0}.dbo.ContaCorrenteFornecedor", glbSistema.IntegracaoCM.NomeBase)
  End Sub

End Class
