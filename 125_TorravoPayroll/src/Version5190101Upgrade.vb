' Upgrades the database to version 5190101 in one transaction: drops
' FK_VERBA-SEQUENCIA_IMPORT_HIST when present, adds PESSOA.inTemInvalidez and empties
' AtSaseTipoBeneficio, then records the version. A failed statement is only logged to locFile by
' subTrataErro and does not stop the run. Only a raised error, or a False from either version
' update, rolls everything back and sets glbRelatorioCancelado.
Imports SULibrary
Imports VBLibrary

Module Version5190101Upgrade

   Const cVersao = 5190101
 
   'ID
   Dim locID As Integer

   Public Sub AtualizaVersao5190101()
      glbDtRef = LeDataReferencia


      On Error GoTo Trata_Erro

      supBeginTrans
    
      Call DROP_FK_VERBA_SEQUENCIA
   
      Call CriarColunaInTemInvalidez

      Call LimpaDeParaTipoBeneficioCALBEFEN

      ' If either version update returns False, execution falls through into Trata_Erro and the
      ' rollback.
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

         ' The lookup passes no recordset variable, so its rows are read from the shared
         ' glbSnapShot; the drop runs only when a constraint with that exact name exists.
         If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tdOpenSnapshot, glbPlataforma)) = 0 Then
            If glbSnapShot.EOF = False Then
               glbSQL = " ALTER TABLE SEQUENCIA_IMPORTACAO_HISTORICO DROP CONSTRAINT [FK_VERBA-SEQUENCIA_IMPORT_HIST] "

               If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tdExecuteSQL, glbPlataforma) Then
                  Call subTrataErro
               End If
            End If
         End If
      End If
   End Sub

   Private Sub subTrataErro()

      VB6FileMethods.FilePrintLine6(CInt(locFile), glbSQL)
      VB6FileMethods.FilePrintLine6(CInt(locFile), "Erro: " & Err.Number & " - " & Err.Description)

   End Sub

   Private Sub CriarColunaInTemInvalidez()

      If Not AuditaBaseDados_AuditaDB("GP", "PESSOA", "inTemInvalidez", " ", 0) Then
         ' NOT NULL with DEFAULT 0 lets the column be added to a table that already has rows, and
         ' each existing row gets 0.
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

   Private Sub zzzExecutaSqlEmpresa(parSQL As String)
      If Not supExecutaSQL(parSQL, 128, glbDatabaseEmpresaODBC) Then
         Call zzzThrowErr
      End If
   End Sub

   Private Sub zzzThrowErr()
      Call Err.Raise(-2147221504, "", glbMensagemErroODBC)
   End Sub
End Module
