' Adds a two-character UFTabelasTce column to the VERSAOBANCO table during the company database
' update; AtualizarGPG does nothing.
Imports VBLibrary
Imports VBLibrary.modDatabase

Public Class V5200121001
	Inherits clsVersaoBase

	Public Sub New()
		MyBase.New()
	End Sub

	Public Overrides Sub AtualizarGPG()

	End Sub

	Public Overrides Sub AtualizarBaseEmpresa()
		Call CriarCampoControleTabelasTce()
	End Sub

	Private Sub CriarCampoControleTabelasTce()
		funExecutaSQLEx("ALTER TABLE VERSAOBANCO ADD UFTabelasTce CHAR(2)", CType(512, TipoExecucao), glbDatabaseEmpresaODBC)
	End Sub

End Class
