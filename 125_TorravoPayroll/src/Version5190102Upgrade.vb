' Upgrades the database to version 5190102 inside one transaction. It repeats the constraint drop,
' the PESSOA column and the AtSaseTipoBeneficio cleanup, and also empties
' AtSaseVinculoEmpregaticio. It then creates three AtSase tables and adds
' PARAMETROSGP.SIOPE_AGRUPAMENTO_EMPRESA. Each step checks for its table or column first, so
' applied steps are skipped and the deletes just clear the tables again. Here subTrataErro raises
' after logging, so any failed statement ends in AtualizaVersao5190102's Trata_Erro, which rolls
' back every step and sets glbRelatorioCancelado.
Imports SULibrary
Imports VBLibrary

Module Version5190102Upgrade

   Const cVersao = 5190102

   'ID
   Dim locID As Integer

   Public Sub AtualizaVersao5190102()
      glbDtRef = LeDataReferencia


      On Error GoTo Trata_Erro

      supBeginTrans
    
        Call DROP_FK_VERBA_SEQUENCIA
   
        Call CriarColunaInTemInvalidez

        Call LimpaDeParaTipoBeneficioCALBEFEN

        Call LimpaDeParaVinculoEmpregaticioCALBEFEN

        Call CriaTabela_AtSaseEstadoCivil

        Call CriaTabela_AtSaseSituacaoFuncional

        Call CriaTabela_AtSaseCadastroAtivos

        Call ATUALIZA_SIOPE

      ' If either version update returns False, execution falls through into Trata_Erro and the
      ' whole upgrade is rolled back.
      If supAtualizaVersao(cVersao, cVersao) Then
         If AtualizaVersaoEmpresa(cVersao, cVersao) Then

            supCommitTrans

            Exit Sub

         End If
      End If

Trata_Erro:
      supRollback
      glbRelatorioCancelado = True

      Exit Sub

   End Sub
   
   Private Sub subTrataErro()

        VB6FileMethods.FilePrintLine6(CInt(locFile), glbSQL)
        VB6FileMethods.FilePrintLine6(CInt(locFile), "Erro: " & Err.Number & " - " & Err.Description)

        ' None of the step routines has its own handler, so this raise passes control to the
        ' handler in AtualizaVersao5190102.
        Call Err.Raise(-2147221504, "", glbMensagemErroODBC)

   End Sub

   Private Sub DROP_FK_VERBA_SEQUENCIA()
      
      If AuditaBaseDados_AuditaDB("GP", "SEQUENCIA_IMPORTACAO_HISTORICO", " ", " ", 0) Then
      
         glbSQL = " SELECT  "

         glbSQL = glbSQL & "     OBJECT_NAME(OBJECT_ID) AS NameofConstraint " &
                           "     ,SCHEMA_NAME(schema_id) AS SchemaName " &
                           "     ,OBJECT_NAME(parent_object_id) AS TableName " &
                           "     ,type_desc AS ConstraintType  " &
                           " FROM sys.objects " &
                           " WHERE type_desc LIKE '%CONSTRAINT' " &
                           " AND OBJECT_NAME(OBJECT_ID)='FK_VERBA-SEQUENCIA_IMPORT_HIST' "

         ' Same lookup as in the previous version but with flag 512; the result is read from the
         ' shared glbSnapShot, and the drop runs only if the named constraint exists.
         If (Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tdOpenSnapshot, glbPlataforma)) = 0 Then
            If glbSnapShot.EOF = False Then
               glbSQL = " ALTER TABLE SEQUENCIA_IMPORTACAO_HISTORICO DROP CONSTRAINT [FK_VERBA-SEQUENCIA_IMPORT_HIST] "

               If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tdExecuteSQL, glbPlataforma) Then
                  Call subTrataErro
               End If
            End If
         End If
      End If
   End Sub

   Private Sub CriarColunaInTemInvalidez()

      If Not AuditaBaseDados_AuditaDB("GP", "PESSOA", "inTemInvalidez", " ", 0) Then
         glbSQL = " ALTER TABLE PESSOA ADD inTemInvalidez smallint not null DEFAULT 0 "
         If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then Call subTrataErro
      End If
   End Sub

   Private Sub LimpaDeParaTipoBeneficioCALBEFEN()

      If AuditaBaseDados_AuditaDB("GP", "AtSaseTipoBeneficio", " ", " ", 0) Then
         glbSQL = " DELETE FROM AtSaseTipoBeneficio "
         If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then Call subTrataErro
      End If
   End Sub

   Private Sub LimpaDeParaVinculoEmpregaticioCALBEFEN()

      If AuditaBaseDados_AuditaDB("GP", "AtSaseVinculoEmpregaticio", " ", " ", 0) Then
            glbSQL = " DELETE FROM AtSaseVinculoEmpregaticio "
            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then Call subTrataErro
        End If
    End Sub

   Private Sub CriaTabela_AtSaseEstadoCivil()

        ' Id is an identity key starting at 1; CdEstadoCivil is required while CdEstadoCivilPara
        ' may be NULL.
        If Not AuditaBaseDados_AuditaDB("GP", "AtSaseEstadoCivil", " ", " ", 0) Then
            glbSQL = " CREATE TABLE AtSaseEstadoCivil( "
            glbSQL = glbSQL & "     Id int IDENTITY(1,1) NOT NULL, "
            glbSQL = glbSQL & "     CdEstadoCivil int NOT NULL, "
            glbSQL = glbSQL & "     CdEstadoCivilPara int NULL, "
            glbSQL = glbSQL & " CONSTRAINT PK_AtSaseEstadoCivil PRIMARY KEY (Id)  "
            glbSQL = glbSQL & " ) "
            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then Call subTrataErro
        End If

    End Sub

   Private Sub CriaTabela_AtSaseSituacaoFuncional()

        ' Same shape as AtSaseEstadoCivil: identity Id, a required CdAfastamento and a nullable
        ' CdSituacaoFuncionalPara.
        If Not AuditaBaseDados_AuditaDB("GP", "AtSaseSituacaoFuncional", " ", " ", 0) Then
            glbSQL = " CREATE TABLE AtSaseSituacaoFuncional( "
            glbSQL = glbSQL & "     Id int IDENTITY(1,1) NOT NULL, "
            glbSQL = glbSQL & "     CdAfastamento int NOT NULL, "
            glbSQL = glbSQL & "     CdSituacaoFuncionalPara int NULL, "
            glbSQL = glbSQL & " CONSTRAINT PK_AtSaseSituacaoFuncional PRIMARY KEY (Id)  "
            glbSQL = glbSQL & " ) "
            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then Call subTrataErro
        End If

    End Sub
    
   Private Sub CriaTabela_AtSaseCadastroAtivos()
        ' The composite key (cdMatricula, sqContrato) allows one row per contract and rejects a
        ' second row for the same pair.
        If Not AuditaBaseDados_AuditaDB("GP", "AtSaseCadastroAtivos", " ", " ", 0) Then
            glbSQL = " CREATE TABLE AtSaseCadastroAtivos( "
            glbSQL = glbSQL & "     cdMatricula int NOT NULL, "
            glbSQL = glbSQL & "     sqContrato int NOT NULL, "
            glbSQL = glbSQL & "     CdPessoa int NOT NULL, "
            glbSQL = glbSQL & "     InAbonoPermancencia int NULL, "
            glbSQL = glbSQL & "     dtInicioAbonoPermancencia datetime NULL, "
            glbSQL = glbSQL & "  CONSTRAINT [PK_AtSaseCadastroAtivos] PRIMARY KEY "
            glbSQL = glbSQL & "  ( "
            glbSQL = glbSQL & "     cdMatricula ASC, "
            glbSQL = glbSQL & "     sqContrato ASC "
            glbSQL = glbSQL & "  ) "
            glbSQL = glbSQL & ")    "
            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then Call subTrataErro
        End If
    End Sub
    
   Private Sub ATUALIZA_SIOPE()
        ' Unlike the other steps, this one checks the GPG group and alters PARAMETROSGP through
        ' glbDataBaseODBC rather than the company connection.
        If Not AuditaBaseDados_AuditaDB("GPG", "PARAMETROSGP", "SIOPE_AGRUPAMENTO_EMPRESA", "", 0) Then
            glbSQL = " ALTER TABLE PARAMETROSGP ADD SIOPE_AGRUPAMENTO_EMPRESA varchar(255) "
            If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call subTrataErro
        End If
    End Sub

End Module
