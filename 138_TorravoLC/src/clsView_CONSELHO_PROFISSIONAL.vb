' Supplies the SQL for the CONSELHO_PROFISSIONAL view: every column of that table, read from the
' database named by glbSistema.IntegracaoCM.NomeBase, with Tipo fixed at Cadastros.
Imports [AS].Comum

'/ <summary>
'/ Classe de implementação da view clsView_CONSELHO_PROFISSIONAL
'/ </summary>
Public Class clsView_CONSELHO_PROFISSIONAL
  Inherits Global.[AS].Comum.clsViewBase

  Private _Tipo As TTipoView = TTipoView.Cadastros

  Public Overrides ReadOnly Property Tipo() As TTipoView
    Get
      Return _Tipo
    End Get
  End Property

  Protected Overrides Sub AdicionaSQL(ByVal query As Global.[AS].Comum.clsQuery)
    query.Append("SELECT * FROM {0}.DBO.CONSELHO_PROFISSIONAL", glbSistema.IntegracaoCM.NomeBase)
  End Sub

End Class
