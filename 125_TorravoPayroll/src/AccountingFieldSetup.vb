' Brings the company database schema up to date and removes old payroll rows, passing each
' statement through the shared glbSQL buffer to supCreateRecordset. Each schema step follows one
' pattern: when AuditaBaseDados returns False for a table and column, an ALTER TABLE adds the
' column and an UPDATE fills its Null values, so existing rows get a defined value. On a failure
' the SQL and the current Err details are written to locFile and glbRelatorioCancelado is raised,
' but these steps never read that flag, so later steps still run. glbPlataforma picks the SQL
' dialect, and when it is 1 the DAO TableDefs collection is refreshed after a column is added.
Imports SULibrary
Imports VBLibrary

Partial Module AccountingFieldSetup


''' <summary>
''' Adds the one-character inPagtoMedia column to HistoricoFaixaTempoConcessao and sets existing
''' rows to 'N'; here the ALTER uses the ADD COLUMN form whatever the platform.
''' </summary>
Public Sub AtualizaTabelaHistoricoFaixaTempoConcessao()

'=================================
' UPDATE NA BASE DE DADOS
If Not AuditaBaseDados("GP", "HistoricoFaixaTempoConcessao", "inPagtoMedia", " ", 0) Then

   glbSQL = "ALTER TABLE HistoricoFaixaTempoConcessao ADD COLUMN inPagtoMedia text(1)"
   ' A False return logs the statement and error text and flags the run as cancelled, but control
   ' still falls through to the UPDATE below.
   If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
      VB6FileMethods.FilePrintLine6(locFile, glbSQL)
      VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
      glbRelatorioCancelado = True
   ElseIf glbPlataforma = 1 Then
      ' After a successful ALTER on platform 1, the table definitions are refreshed so that the
      ' cached collection on glbDatabase includes the new column.
      glbDatabase.TableDefs.Refresh()
   End If

   '============================
   ' Atualiza a info alterada com DEFAULT 'N'
   glbSQL = "UPDATE HistoricoFaixaTempoConcessao SET inPagtoMedia = 'N' WHERE inPagtoMedia is Null"
   ' The backfill is attempted even when the ALTER failed, and its own failure is logged
   ' separately.
   If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
      VB6FileMethods.FilePrintLine6(locFile, glbSQL)
      VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
      glbRelatorioCancelado = True
   End If

End If

End Sub

''' <summary>
''' Removes the process mappings for verba codes 1026 and 1027, then deletes their FichaFinanceira
''' entries dated before the cutoff in the query. Unlike the other steps, a failed statement ends
''' the method silently: nothing is written to locFile and glbRelatorioCancelado is left untouched.
''' </summary>
Public Sub ExcluiVerbasNaFicha()
   glbSQL = "Delete * from VerbaTipoProcesso"
   glbSQL = glbSQL & " where cdVerba in(1026,1027)"
   If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
      Exit Sub
   End If
   ' Reads at most one matching row into glbSnapShot only to learn whether any old entries exist,
   ' so the delete below is skipped when there is nothing to remove.
   glbSQL = "select top 1 dtCompetencia from FichaFinanceira where dtCompetencia < #01/01/2005#"
   glbSQL = glbSQL & " and cdVerba in(1026,1027)"
   If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
      Exit Sub
   End If
   ' EOF right after opening means no row matched; the recordset is closed before leaving so it is
   ' not left open.
   If glbSnapShot.EOF Then
      glbSnapShot.Close()
      Exit Sub
   End If
   glbSnapShot.Close()
   ' Uses the same filter as the probe query above; keep the two in step so that the probe still
   ' predicts what gets deleted.
   glbSQL = "delete * from FichaFinanceira"
   glbSQL = glbSQL & " where dtCompetencia < #01/01/2005#"
   glbSQL = glbSQL & " and cdVerba in(1026,1027)"
   If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
      Exit Sub
   End If

End Sub


''' <summary>
''' Adds the numeric vlMedia column to FichaFinanceira and sets it to zero where it is Null, so rows
''' that existed before the column get a number instead of Null.
''' </summary>
Public Sub AtualizaFichaFinanceira()

'=================================
' UPDATE NA BASE DE DADOS

If Not AuditaBaseDados("GP", "FichaFinanceira", "vlMedia", " ", 0) Then

   ' Platform 1 takes the ADD COLUMN ... DOUBLE syntax; any other value gets ADD ... FLOAT. Both
   ' give a floating-point column.
   If glbPlataforma = 1 Then
      glbSQL = "ALTER TABLE FichaFinanceira ADD COLUMN vlMedia DOUBLE"
   Else
      glbSQL = "ALTER TABLE FichaFinanceira ADD vlMedia FLOAT"
   End If
   
   If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
      VB6FileMethods.FilePrintLine6(locFile, glbSQL)
      VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
      glbRelatorioCancelado = True
   Else
      If glbPlataforma = 1 Then
         glbDatabase.TableDefs.Refresh()
      End If
   End If

   '============================
   ' Atualiza a info alterada com 0
   glbSQL = "UPDATE FichaFinanceira SET vlMedia = 0 WHERE vlMedia is Null"
   ' Example: a row added before this column existed reads Null in vlMedia and becomes 0; rows
   ' already holding a value are left as they are.
   If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
      VB6FileMethods.FilePrintLine6(locFile, glbSQL)
      VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
      glbRelatorioCancelado = True
   End If

End If
End Sub


''' <summary>
''' Runs four independent column checks on InstalacaoFerias in order; a failure in one is logged and
''' the next check still runs.
''' </summary>
Public Sub AtualizaInstalacaoFerias()

 ' Criar coluna pagar diferença ferias como media
If Not AuditaBaseDados("GP", "InstalacaoFerias", "inPgtoDiferencaMedia", " ", 0) Then

   ' Both branches add a one-character text column; they differ only in whether the COLUMN keyword
   ' is used.
   If glbPlataforma = 1 Then
      glbSQL = "ALTER TABLE InstalacaoFerias ADD COLUMN inPgtoDiferencaMedia text(1)"
   Else
      glbSQL = "ALTER TABLE InstalacaoFerias ADD inPgtoDiferencaMedia text(1)"
   End If
   
   If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
      VB6FileMethods.FilePrintLine6(locFile, glbSQL)
      VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
      glbRelatorioCancelado = True
   Else
      If glbPlataforma = 1 Then
         glbDatabase.TableDefs.Refresh()
      End If
   End If

   '============================
   ' Atualiza a info alterada pagar diferença media com conteudo do pagar diferença ferias que o modificado verificando se é nulo
   glbSQL = "UPDATE InstalacaoFerias SET inPgtoDiferencaMedia = inPgtoDiferencaFerias WHERE inPgtoDiferencaMedia is Null"
   If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
      VB6FileMethods.FilePrintLine6(locFile, glbSQL)
      VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
      glbRelatorioCancelado = True
   End If

End If

' The SMALLINT columns from here on use the ADD COLUMN form with no platform branch, and each is
' set to 0 instead of being copied from another column.
If Not AuditaBaseDados("GP", "InstalacaoFerias", "inFeriasProporcional", " ", 0) Then
   glbSQL = "ALTER TABLE InstalacaoFerias ADD COLUMN inFeriasProporcional SMALLINT"
   
   If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
      VB6FileMethods.FilePrintLine6(locFile, glbSQL)
      VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
      glbRelatorioCancelado = True
   Else
      If glbPlataforma = 1 Then
         glbDatabase.TableDefs.Refresh()
      End If
   End If

   glbSQL = "UPDATE InstalacaoFerias SET inFeriasProporcional = 0 WHERE inFeriasProporcional is Null"
   If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
      VB6FileMethods.FilePrintLine6(locFile, glbSQL)
      VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
      glbRelatorioCancelado = True
   End If
End If

If Not AuditaBaseDados("GP", "InstalacaoFerias", "inMediaProporcional", " ", 0) Then
   glbSQL = "ALTER TABLE InstalacaoFerias ADD COLUMN inMediaProporcional SMALLINT"
   
   If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
      VB6FileMethods.FilePrintLine6(locFile, glbSQL)
      VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
      glbRelatorioCancelado = True
   Else
      If glbPlataforma = 1 Then
         glbDatabase.TableDefs.Refresh()
      End If
   End If

   glbSQL = "UPDATE InstalacaoFerias SET inMediaProporcional = 0 WHERE inMediaProporcional is Null"
   If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
      VB6FileMethods.FilePrintLine6(locFile, glbSQL)
      VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
      glbRelatorioCancelado = True
   End If
End If

' This is the last of the four checks and repeats the add-then-zero sequence used for
' inFeriasProporcional and inMediaProporcional.
If Not AuditaBaseDados("GP", "InstalacaoFerias", "inPagarComoAdto", " ", 0) Then
   glbSQL = "ALTER TABLE InstalacaoFerias ADD COLUMN inPagarComoAdto SMALLINT"
   
   If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
      VB6FileMethods.FilePrintLine6(locFile, glbSQL)
      VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
      glbRelatorioCancelado = True
   Else
      If glbPlataforma = 1 Then
         glbDatabase.TableDefs.Refresh()
      End If
   End If

   ' Zero is written only where the value is Null, so no row that already holds a value is
   ' changed.
   glbSQL = "UPDATE InstalacaoFerias SET inPagarComoAdto = 0 WHERE inPagarComoAdto is Null"
   If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
      VB6FileMethods.FilePrintLine6(locFile, glbSQL)
      VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
      glbRelatorioCancelado = True
   End If
End If

End Sub


End Module
