''' <summary>
''' Subclass of clsFormataQuery_AS with three loaders, numbered 12, 13 and 15, each forwarding one
''' identifier and caption to AtribuiDadosQuery.
''' </summary>
Public Class clsFormataQuery_PP
  Inherits clsFormataQuery_AS

  Public Sub New()
    Call MyBase.New()
  End Sub

#Region "Funções de Carregamento das Queries"

  Overloads Sub CarregaQuery12()
    AtribuiDadosQuery("MODELO21", "Modelo 21 TCE/RJ (277/2017)")
  End Sub

  Overloads Sub CarregaQuery13()
    AtribuiDadosQuery("MODELO23", "Modelo 23 TCE/RJ (277/2017)")
  End Sub

  'Elaboracao
  Overloads Sub CarregaQuery15()
    ' There is no loader numbered 14 in this class.
    AtribuiDadosQuery("RESPONSAVELITENS", "Responsável pelos Itens")
  End Sub

#End Region

End Class
