' Supplies the SQL for the CONTACONTABIL view: every column of that table from the CPC database
' that IntegracaoCP resolves for the current AnoExercicio, so another exercise year can read
' another database.
Imports [AS].Comum

'/ <summary>
'/ Classe de implementação da view clsView_CONTACONTABIL
'/ </summary>
Public Class clsView_CONTACONTABIL
  Inherits Global.[AS].Comum.clsViewBase

  Private _Tipo As TTipoView = TTipoView.VariavelAnual

  Public Overrides ReadOnly Property Tipo() As TTipoView
    Get
      Return _Tipo
    End Get
  End Property

  Protected Overrides Sub AdicionaSQL(ByVal query As Global.[AS].Comum.clsQuery)
    query.Append("SELECT * FROM {0}.dbo.CONTACONTABIL", glbSistema.IntegracaoCP(AnoExercicio).NomeBaseCPC)
  End Sub

End Class
