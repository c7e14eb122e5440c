' Holds one subject-group row read from PPAGrupoAssunto by GrupoAssuntoServico.
Option Explicit On

Public Class GrupoAssuntoDTO

	Public idGrupoAssunto As Short
	Public cdGrupoAssunto As Short
	Public dsGrupoAssunto As String = ""
	Public idTipoGrupoAssunto As Short

End Class
