''' <summary>
''' Registers a fixed set of field definitions in the CampoBaseDados catalog, one INSERT per row.
''' Each row gives a code, a label, the database 'GP', a table, a column expression, a type letter,
''' a size, decimals and two variable-mapping numbers. The single routine puts the shared column
''' list in the global glbSql1 and the VALUES tuple in glbSql2. It then passes their concatenation,
''' with the global connection and platform settings, to SULibrary.supCreateRecordset. Every call's
''' result is tested, but each Then branch is empty, so every statement runs whatever the earlier
''' ones returned.
''' </summary>
Module modDIRF

  ''' <summary>
  ''' Before the call, glbDatabase, glbDataBaseOdbc and glbPlataForma must be set, because every
  ''' statement uses them. No row reads another, so their order only decides which inserts run
  ''' first. The codes run 252 to 260, then 273 and 284 to 290, with 241 placed between 257 and 258.
  ''' </summary>
  Public Sub subInsertCampoBaseDados6()

    ' The first five rows (codes 252 to 256) map onto Variavel1.Campo6 to Campo10. The last two
    ' values, cdVariavelTipo and nrVariavelCampo, are 1 and the Campo number. For example, code
    ' 254 maps to Variavel1.Campo8 and ends with 1,8. Rows outside Variavel1 end with 0,0.
    glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    glbSql2 = " VALUES(252,'Líquido','GP','Variavel1','Variavel1.Campo6','N',6,0,0,' ',' ','N',1,6)"
    ' The Boolean result is negated and then ignored. When an insert reports failure, control
    ' still moves on, and the routine gives the caller no sign of it.
    If Not SULibrary.supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseOdbc, TipoRecordset.Clone_, glbPlataForma) Then
    End If
    glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    glbSql2 = " VALUES(253,'Banco/Caixa','GP','Variavel1','Variavel1.Campo7','N',6,0,0,' ',' ','N',1,7)"
    If Not SULibrary.supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseOdbc, TipoRecordset.Clone_, glbPlataForma) Then
    End If
    glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    glbSql2 = " VALUES(254,'Objeto Despesa','GP','Variavel1','Variavel1.Campo8','N',6,0,0,' ',' ','N',1,8)"
    If Not SULibrary.supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseOdbc, TipoRecordset.Clone_, glbPlataForma) Then
    End If
    glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    glbSql2 = " VALUES(255,'Unidade Financeira','GP','Variavel1','Variavel1.Campo9','N',6,0,0,' ',' ','N',1,9)"
    If Not SULibrary.supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseOdbc, TipoRecordset.Clone_, glbPlataForma) Then
    End If
    glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    glbSql2 = " VALUES(256,'Montagem do a Pagar','GP','Variavel1','Variavel1.Campo10','N',6,0,0,' ',' ','N',1,10)"
    If Not SULibrary.supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseOdbc, TipoRecordset.Clone_, glbPlataForma) Then
    End If
    glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    ' Code 257 points at the cdDirf column of VinculoEmpregaticio, numeric with size 4. It is not
    ' a Variavel1 slot, so its mapping pair is 0,0.
    glbSql2 = " VALUES(257,'Código Dirf','GP','VinculoEmpregaticio','cdDirf','N',4,0,0,' ',' ','N',0,0)"
    If Not SULibrary.supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseOdbc, TipoRecordset.Clone_, glbPlataForma) Then
    End If

    glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    ' Code 241 has the same definition as 273 and 285: table Dirf, name RENDIMENTOS, numeric, size
    ' 15 with 2 decimals. Only cdCampo tells these three rows apart.
    glbSql2 = " VALUES(241,'Rendimentos','GP','Dirf','RENDIMENTOS','N',15,2,0,' ',' ','N',0,0)"
    If Not SULibrary.supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseOdbc, TipoRecordset.Clone_, glbPlataForma) Then
    End If

    glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    ' The type letter 'D' with size 10 separates this date field from the 'N' numeric rows and the
    ' 'A' text rows.
    glbSql2 = " VALUES(258,'Data de Pagamento','GP','DataPagamento','dtPagamento','D',10,0,0,' ',' ','N',0,0)"
    If Not SULibrary.supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseOdbc, TipoRecordset.Clone_, glbPlataForma) Then
    End If

    glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    glbSql2 = " VALUES(259,'Mensagem Funcionário(1 Linha)','GP','Funcionario','Funcionario.dsMensagem','A',40,0,0,' ',' ','N',0,0)"
    If Not SULibrary.supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseOdbc, TipoRecordset.Clone_, glbPlataForma) Then
    End If

    glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    glbSql2 = " VALUES(260,'Mensagem Funcionário(2 Linha)','GP','Funcionario','Funcionario.dsMensagem','A',40,0,0,' ',' ','N',0,0)"
    If Not SULibrary.supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseOdbc, TipoRecordset.Clone_, glbPlataForma) Then
    End If

    glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    glbSql2 = " VALUES(273,'Rendimentos','GP','Dirf','RENDIMENTOS','N',15,2,0,' ',' ','N',0,0)"
    If Not SULibrary.supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseOdbc, TipoRecordset.Clone_, glbPlataForma) Then
    End If

    glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    ' Here dsArgumento holds two spaces, while every other row has one. The nmCampo values in the
    ' Dirf rows are upper-case names with embedded spaces, such as 'TOTAL DE RENDIMENTOS', and not
    ' single identifiers.
    glbSql2 = " VALUES(284,'Total de Rendimentos','GP','Dirf','TOTAL DE RENDIMENTOS','N',15,2,0,'  ',' ','N',0,0)"
    If Not SULibrary.supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseOdbc, TipoRecordset.Clone_, glbPlataForma) Then
    End If

    glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    glbSql2 = " VALUES(285,'Rendimentos','GP','Dirf','RENDIMENTOS','N',15,2,0,' ',' ','N',0,0)"
    If Not SULibrary.supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseOdbc, TipoRecordset.Clone_, glbPlataForma) Then
    End If

    glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    glbSql2 = " VALUES(286,'Deduções','GP','Dirf','DEDUCOES','N',15,2,0,' ',' ','N',0,0)"
    If Not SULibrary.supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseOdbc, TipoRecordset.Clone_, glbPlataForma) Then
    End If

    glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    glbSql2 = " VALUES(287,'Imposto Retido','GP','Dirf','IMPOSTO RETIDO','N',15,2,0,' ',' ','N',0,0)"
    If Not SULibrary.supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseOdbc, TipoRecordset.Clone_, glbPlataForma) Then
    End If

    glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    ' Values are pasted into the SQL text as literals, not passed as parameters. Accented
    ' characters and the º sign go through unchanged, but any new label with an apostrophe must
    ' have it doubled, or it would end the string early.
    glbSql2 = " VALUES(288,'Rendimentos 13º Salário','GP','Dirf','RENDIMENTOS 13O SALARIO','N',15,2,0,' ',' ','N',0,0)"
    If Not SULibrary.supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseOdbc, TipoRecordset.Clone_, glbPlataForma) Then
    End If

    glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    glbSql2 = " VALUES(289,'Deduções 13º Salário','GP','Dirf','DEDUCOES 13O SALARIO','N',15,2,0,' ',' ','N',0,0)"
    If Not SULibrary.supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseOdbc, TipoRecordset.Clone_, glbPlataForma) Then
    End If

    glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    ' This is the last statement. Because glbSql1 and glbSql2 are globals, they still hold this
    ' INSERT when the routine returns. A new definition follows the same pattern: assign both
    ' strings, then call supCreateRecordset.
    glbSql2 = " VALUES(290,'Imposto Retido 13º Salário','GP','Dirf','IMPOSTO RETIDO 13O SALARIO','N',15,2,0,' ',' ','N',0,0)"
    If Not SULibrary.supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseOdbc, TipoRecordset.Clone_, glbPlataForma) Then
    End If


  End Sub

End Module
