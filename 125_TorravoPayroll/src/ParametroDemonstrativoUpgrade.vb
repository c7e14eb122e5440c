' Upgrades a company database to version 5190113 inside one transaction: reads the reference date,
' creates a parameter table keyed per user plus a child table of key/value options, then records
' the version through both version calls before committing. Any exception, including a False
' return from either version call, rolls back and rethrows.
Option Strict Off
Option Explicit On

Imports SULibrary

Module ParametroDemonstrativoUpgrade
	Public Sub AtualizaVersao5190113()
		
		Try
		
			glbDtRef = LeDataReferencia
			
			supBeginTrans()
			
	        CriaTabelaParametroDemonstrativo()
			
			If Not supAtualizaVersao(5190113, 5190113) Then
				Throw New Exception("Erro ao executar o método de atualização 'supAtualizaVersao(5190113, 5190113)'.")
			End If
			
			If Not AtualizaVersaoEmpresa(5190113, 5190113) Then
				Throw New Exception("Erro ao executar o método de atualização 'AtualizaVersaoEmpresa(5190113, 5190113)'.")
			End If
			
			supCommitTrans()
			
		Catch ex As Exception
			supRollback()
			Throw ex
		End Try
		
	End Sub
    Private Sub CriaTabelaParametroDemonstrativo()

        ' Only the parent table's existence is checked; when it already exists, neither table is
        ' created.
        If Not TabelaExiste("PARAMETRO_DEMONSTRATIVO", _
            glbDataBaseODBC) Then

            glbSQL = "CREATE TABLE PARAMETRO_DEMONSTRATIVO " & _
                 "(idParametroDemonstrativo int IDENTITY(1,1) PRIMARY KEY," & _
                 "cdUsuario smallint not null,FOREIGN KEY (cdUsuario) REFERENCES USUARIO(cdUsuario))"

            funCreateRecordsetEx(glbSQL, _
                640, _
                glbDatabase, _
                glbDataBaseODBC, _
                TipoRecordset.Padrao, _
                glbPlataforma)

            ' The child's foreign key references the parent table, so the parent must be created
            ' first; each option row also carries a secao that groups its keys.
            glbSQL = "CREATE TABLE PARAMETRO_DEMONSTRATIVO_OPCAO " & _
                 "(idParametroDemonstrativoOpcao int IDENTITY(1,1) PRIMARY KEY," & _
                 "idParametroDemonstrativo int not null, chave varchar(32) not null, valor varchar(126) not null, secao varchar(32) not null, FOREIGN KEY (idParametroDemonstrativo) REFERENCES PARAMETRO_DEMONSTRATIVO(idParametroDemonstrativo))"

            funCreateRecordsetEx(glbSQL, _
                640, _
                glbDatabase, _
                glbDataBaseODBC, _
                TipoRecordset.Padrao, _
                glbPlataforma)

        End If
    End Sub
    
End Module
