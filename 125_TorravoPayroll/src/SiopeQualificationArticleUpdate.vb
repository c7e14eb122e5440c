''' <summary>
''' Adds the ARTIGO column to SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL, inserts rows with IDs 8 and 9,
''' rewrites the descriptions of IDs 6 and 7, and then sets ARTIGO per ID. The order is required,
''' because the INSERT names ARTIGO and the column must exist first. After the final updates, IDs 1
''' to 5 and 8 hold 61, and IDs 6, 7 and 9 hold 1. Any other ID keeps the default of 61.
''' </summary>
Public Class SiopeQualificationArticleUpdate
    Inherits clsVersaoBase

    Public Sub New()
    End Sub
    Public Overrides Sub AtualizarGPG()
        
    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()
	    Call CriarCampoArtigoTabelaSiopeTipoQualificacaoProfissional()
	    Call InserirRegistrosTabelaSiopeTipoQualificacaoProfissional()
        Call AtualizarRegistrosTabelaSiopeTipoQualificacaoProfissional()
    End Sub

	Public Sub CriarCampoArtigoTabelaSiopeTipoQualificacaoProfissional()
		Dim strSQL AS String
		
		' ARTIGO is NOT NULL, so existing rows receive 61 through the named default df_Artigo.
		' This statement has no existence guard.
		strSQL = 	"ALTER TABLE dbo.SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL " & vbCrLf & _
					"ADD ARTIGO INT NOT NULL " & vbCrLf & _
					"CONSTRAINT df_Artigo DEFAULT 61"
		Call funExecutaSQLEX (strSQL, 512, glbDatabaseEmpresaODBC)
	End Sub

    Public Sub InserirRegistrosTabelaSiopeTipoQualificacaoProfissional()
        Dim strSQL As String

        ' The IDs are given explicitly. The ARTIGO values inserted here, 61 for ID 8 and 1 for ID
        ' 9, match what the later updates assign.
        strSQL = "INSERT INTO dbo.SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL " & vbCrLf &
                    "(ID,DS_TIPO_QUALIFICACAO_PROFISSIONAL, ARTIGO) " & vbCrLf &
                    "VALUES" & vbCrLf &
                    "(8,'6 - Outros', 61)," & vbCrLf &
                    "(9,'9 - Outros', 1)"
        Call funExecutaSQLEX(strSQL, 512, glbDatabaseEmpresaODBC)
    End Sub

	Public Sub AtualizarRegistrosTabelaSiopeTipoQualificacaoProfissional()
		Dim strSQL AS String
		
        strSQL = "UPDATE SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL" & vbCrLf &
                 "SET DS_TIPO_QUALIFICACAO_PROFISSIONAL = '7 - Prestação de serviços em psicologia'" & vbCrLf &
                 "WHERE ID = 6"
        Call funExecutaSQLEX(strSQL, 512, glbDatabaseEmpresaODBC)

        strSQL = "UPDATE SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL" & vbCrLf &
                 "SET DS_TIPO_QUALIFICACAO_PROFISSIONAL = '8 - Prestação de serviços em serviço social'" & vbCrLf &
                 "WHERE ID = 7"
        Call funExecutaSQLEX(strSQL, 512, glbDatabaseEmpresaODBC)

		' These last two updates fix ARTIGO for every listed ID, whether the value came from the
		' default or from the INSERT.
		strSQL = 	"UPDATE SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL" & vbCrLf & _
					"SET ARTIGO = 61" & vbCrLf & _
					"WHERE ID IN(1,2,3,4,5,8)"
		Call funExecutaSQLEX (strSQL, 512, glbDatabaseEmpresaODBC)

		strSQL = 	"UPDATE SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL" & vbCrLf & _
					"SET ARTIGO = 1" & vbCrLf & _
					"WHERE ID IN(6,7,9)"
		Call funExecutaSQLEX (strSQL, 512, glbDatabaseEmpresaODBC)
	End Sub

End Class
