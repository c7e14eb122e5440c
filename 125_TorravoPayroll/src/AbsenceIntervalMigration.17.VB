Imports SULibrary
Imports VBLibrary
Partial Module AbsenceIntervalMigration
    Public Sub AtualizaTabelaTipoMediaIncidencia_5080200()

        If Not AuditaBaseDados("GP", "TipoMediaIncidencia", "inMediaMesAfastamento", " ", 0) Then
            glbSQL = "ALTER TABLE TipoMediaIncidencia ADD COLUMN inMediaMesAfastamento  SMALLINT"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                glbSQL = "UPDATE TipoMediaIncidencia set inMediaMesAfastamento  = 0"
                glbSQL = glbSQL & " where inMediaMesAfastamento  is null"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                End If
            End If
        End If

    End Sub

    Friend Structure TypAfastamento
        Dim cdAfastamento As Short
        Dim nrDias As Short
        Dim cdAfastamento15Dias As Short
    End Structure
    Public Sub AtualizaTabelaFaixaTempoAfast()
        If Not AuditaBaseDados("GP", "FaixaTempoAfast", "sqIntervalo", " ", 0) Then
            If Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, _
                    "FaixaTempoAfast", "", 2) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            End If
            supBeginTrans()

            glbSQL = "ALTER TABLE FaixaTempoAfast ADD sqIntervalo SMALLINT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            End If
            glbSQL = "UPDATE FaixaTempoAfast SET sqIntervalo = 1"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            End If

            glbSQL = "ALTER TABLE FaixaTempoAfast WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_FaixaTempoAfast PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdFaixa,cdAfastamento,sqIntervalo)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            End If
            supCommitTrans()

        End If
    End Sub

    Public Sub AtualizaTabelaFaixaTempoGrupoItem()

        If Not AuditaBaseDados("GP", "FaixaTempoGrupoItem", "sqIntervalo", " ", 0) Then
            If Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, _
                    "FaixaTempoGrupoItem", "", 2) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            End If
            supBeginTrans()

            glbSQL = "ALTER TABLE FaixaTempoGrupoItem ADD sqIntervalo SMALLINT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            End If
            glbSQL = "UPDATE FaixaTempoGrupoItem SET sqIntervalo = 1"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            End If

            glbSQL = "ALTER TABLE FaixaTempoGrupoItem WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_FaixaTempoGrupoItem PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdGrupo,tpItem,cdItem,sqIntervalo)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            End If
            supCommitTrans()
        End If
    End Sub

    Private Sub CriaTabEntidadeExternaDescPagto()

        If Not AuditaBaseDados("GP", "EntidadeExternaDescPagto", " ", " ", 0) Then
            glbSQL = "CREATE TABLE EntidadeExternaDescPagto ("
            glbSQL = glbSQL & "cdEntidade SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dtPagamento DATETIME NOT NULL,"
            glbSQL = glbSQL & "sqPagamento SMALLINT NOT NULL,"
            glbSQL = glbSQL & "sqRegistro SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsItem VARCHAR(50) NOT NULL,"
            glbSQL = glbSQL & "vlItem FLOAT NOT NULL"
            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True

            End If

            glbSQL = "ALTER TABLE  EntidadeExternaDescPagto WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_EntidadeExternaDescPagto PRIMARY KEY CLUSTERED "
            glbSQL = glbSQL & "(cdEntidade,dtPagamento,sqPagamento,sqRegistro)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True

            End If
        End If

    End Sub

    Private Sub IncluiCampoTabelaCampoBaseDados_5080200()

        glbSQL = "Select * from CampoBaseDados "        'verifica se ja esta incluido ou nao
        glbSQL = glbSQL & " where cdCampo = 1024"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, 2, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        If glbSnapShot.EOF Then  'Não esta incluido
            glbSQL = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
            glbSQL = glbSQL & " VALUES(1024,'Sigla Faixa Salarial','GP','SalarioFaixa','sgFaixaSalarial','A',8,0,0,' ',' ','N',0,0)"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
            glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo) values (3,1024)"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
        glbSnapShot.Close()
    End Sub

    Private Sub IncluiCampoTabelaConsultaTabela()

        glbSQL = "Select * from ConsultaTabela "        'verifica se ja esta incluido ou nao
        glbSQL = glbSQL & " where cdTabela = 2"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        If glbSnapShot.EOF Then  'Não esta incluido
            glbSQL = "INSERT INTO ConsultaTabela(cdTabela,dsTabela) "
            glbSQL = glbSQL & " VALUES(2,'Verba')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
            glbSQL = "INSERT INTO ConsultaTabelaCampo(cdTabela,cdCampo,nrTamanhoColuna,dsCampo,nmCampo,sqCampo) "
            glbSQL = glbSQL & " VALUES(2,1,7,'Código Verba','cdVerba',1)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ConsultaTabelaCampo(cdTabela,cdCampo,nrTamanhoColuna,dsCampo,nmCampo,sqCampo) "
            glbSQL = glbSQL & " VALUES(2,2,47,'Descrição','dsVerba',2)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ConsultaTabelaCampo(cdTabela,cdCampo,nrTamanhoColuna,dsCampo,nmCampo,sqCampo) "
            glbSQL = glbSQL & " VALUES(2,3,4,'Cat.','tpCategoria',3)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ConsultaTabelaCampo(cdTabela,cdCampo,nrTamanhoColuna,dsCampo,nmCampo,sqCampo) "
            glbSQL = glbSQL & " VALUES(2,4,4,'Ref.','tpReferencia',4)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ConsultaTabelaCampo(cdTabela,cdCampo,nrTamanhoColuna,dsCampo,nmCampo,sqCampo) "
            glbSQL = glbSQL & " VALUES(2,5,30,'Desc.Abreviada','dsAbreviada',0)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ConsultaTabelaCampo(cdTabela,cdCampo,nrTamanhoColuna,dsCampo,nmCampo,sqCampo) "
            glbSQL = glbSQL & " VALUES(2,6,4,'Tipo','tpVerba',0)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ConsultaTabelaInstalacao(cdTabela,cdCampo) "
            glbSQL = glbSQL & " VALUES(2,1)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
            glbSQL = "INSERT INTO ConsultaTabelaInstalacao(cdTabela,cdCampo) "
            glbSQL = glbSQL & " VALUES(2,2)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
            glbSQL = "INSERT INTO ConsultaTabelaInstalacao(cdTabela,cdCampo) "
            glbSQL = glbSQL & " VALUES(2,3)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
            glbSQL = "INSERT INTO ConsultaTabelaInstalacao(cdTabela,cdCampo) "
            glbSQL = glbSQL & " VALUES(2,4)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
        glbSnapShot.Close()
    End Sub

End Module
