' Supplies the SQL for the Classificacao_Bens view: every column of that table, read from the
' database named by glbSistema.IntegracaoCM.NomeBase, with Tipo fixed at Cadastros.
Imports [AS].Comum

'/ <summary>
'/ Classe de implementação da view clsView_Classificacao_Bens
'/ </summary>
Public Class clsView_Classificacao_Bens
  Inherits Global.[AS].Comum.clsViewBase

  Private _Tipo As TTipoView = TTipoView.Cadastros

  Public Overrides ReadOnly Property Tipo() As TTipoView
    Get
      Return _Tipo
    End Get
  End Property

  Protected Overrides Sub AdicionaSQL(ByVal query As Global.[AS].Comum.clsQuery)
    query.Append("SELECT * FROM {0}.dbo.Classificacao_Bens", glbSistema.IntegracaoCM.NomeBase)
  End Sub

End Class
