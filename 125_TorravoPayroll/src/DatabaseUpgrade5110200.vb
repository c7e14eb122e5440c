' Applies the schema changes for version 5110200 and then records that version. Each step first
' calls AuditaBaseDados on a table or column and changes the schema only when it returns False, so
' a rerun skips anything it reports as present. Statements run through supCreateRecordset. A
' failure writes the SQL and the error to locFile and sets glbRelatorioCancelado instead of
' raising. When glbPlataforma is 1, the TableDefs of glbDatabase are refreshed after each
' successful change. AtualizaVersao5110200 runs the steps in a fixed order and then stamps the
' version.
Imports SULibrary
Imports VBLibrary

Module DatabaseUpgrade5110200
  ''' <summary>
  ''' Adds two columns to ContraChequeIntranetParametro on glbDataBase, not on the company database.
  ''' Each column is followed by an UPDATE that sets a starting value on every row: 0 for the flag
  ''' and NULL for the date.
  ''' </summary>
  Public Sub AtualizaTabelaContrachequeParametro()


    If Not AuditaBaseDados("GPG", "ContraChequeIntranetParametro", "inConsideraDemitidos", " ") Then
      glbSQL = ("ALTER TABLE ContraChequeIntranetParametro ADD COLUMN inConsideraDemitidos SMALLINT ")


      If Not supCreateRecordset(glbSQL, 128, glbDataBase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, (glbSQL))
        VB6FileMethods.FilePrintLine6(locFile, ("Erro: " & Err.Number & " - " & ErrorToString()))
        glbRelatorioCancelado = True
      Else

        If glbPlataforma = 1 Then
          glbDatabase.TableDefs.Refresh()
        End If
      End If

      If glbPlataforma = 1 Then
        glbDatabase.TableDefs.Refresh()
      End If

      ' This UPDATE runs even if the ALTER above failed, and its own failure is logged the same
      ' way.
      glbSQL = ("UPDATE ContraChequeIntranetParametro SET inConsideraDemitidos = 0")


      If Not supCreateRecordset(glbSQL, 128, glbDataBase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, (glbSQL))
        VB6FileMethods.FilePrintLine6(locFile, ("Erro: " & Err.Number & " - " & ErrorToString()))
        glbRelatorioCancelado = True
      End If

    End If

    If Not AuditaBaseDados("GPG", "ContraChequeIntranetParametro", "dtConsideraDemitidos", " ") Then
      glbSQL = ("ALTER TABLE ContraChequeIntranetParametro ADD COLUMN dtConsideraDemitidos DATETIME ")


      If Not supCreateRecordset(glbSQL, 128, glbDataBase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, (glbSQL))
        VB6FileMethods.FilePrintLine6(locFile, ("Erro: " & Err.Number & " - " & ErrorToString()))
        glbRelatorioCancelado = True
      Else


        If glbPlataforma = 1 Then
          glbDatabase.TableDefs.Refresh()
        End If
      End If

      If glbPlataforma = 1 Then
        glbDatabase.TableDefs.Refresh()
      End If

      ' There is no WHERE clause, so every existing row gets a NULL date.
      glbSQL = ("UPDATE ContraChequeIntranetParametro SET dtConsideraDemitidos = NULL")


      If Not supCreateRecordset(glbSQL, 128, glbDataBase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, (glbSQL))
        VB6FileMethods.FilePrintLine6(locFile, ("Erro: " & Err.Number & " - " & ErrorToString()))
        glbRelatorioCancelado = True
      End If

    End If

  End Sub


  ''' <summary>
  ''' glbDtRef is set before the error trap is active, so a failure in LeDataReferencia is not
  ''' handled at LBL_ERR.
  ''' </summary>
  Public Sub AtualizaVersao5110200()

    glbDtRef = LeDataReferencia()

    On Error GoTo LBL_ERR

    ' Failures inside these steps only log and set glbRelatorioCancelado, and nothing here checks
    ' that flag. Later steps and the version stamp therefore still run.
    AtualizaTabelaContrachequeParametro()

    CriaCampoEntidadeExternaRegTra()

    CriaTabelaMANARDVERBASFORMADORAS()

    CriaCampoAposentadoriaEspecial()

    ' The sub exits normally only when both version calls return True. Otherwise control falls
    ' through to LBL_ERR.
    If supAtualizaVersao(VERSAO5110200, VERSAO5110200) = True Then
      If AtualizaVersaoEmpresa(VERSAO5110200, VERSAO5110200) = True Then
        Exit Sub
      End If
    End If

' This label is reached on a trapped error or when either version call returns something other
' than True. In the second case the message is built from whatever Err holds at that moment.
LBL_ERR:
    VB6Methods.MsgBox6(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical, Nothing)

  End Sub

  ''' <summary>
  ''' Creates the table on the company database. It has the same ten columns on both platforms:
  ''' INTEGER when glbPlataforma is 1 and SMALLINT otherwise.
  ''' </summary>
  Private Sub CriaTabelaMANARDVERBASFORMADORAS()

    If Not AuditaBaseDados("GP", "MANARDVERBASFORMADORAS", " ", " ") Then


      If glbPlataforma = 1 Then
        glbSQL = "CREATE TABLE MANARDVERBASFORMADORAS ("
        glbSQL = glbSQL & "VerValTot  INTEGER,"
        glbSQL = glbSQL & "VerBasIns  INTEGER,"
        glbSQL = glbSQL & "VerBasIrr  INTEGER,"
        glbSQL = glbSQL & "VerValBoe  INTEGER,"
        glbSQL = glbSQL & "VerDesAdt  INTEGER,"
        glbSQL = glbSQL & "VerLiquido INTEGER,"
        glbSQL = glbSQL & "VerDesRat  INTEGER,"
        glbSQL = glbSQL & "VerDesCon  INTEGER,"
        glbSQL = glbSQL & "VerDesIrr  INTEGER,"
        glbSQL = glbSQL & "VerInsEmp  INTEGER)"
      Else
        glbSQL = "CREATE TABLE MANARDVERBASFORMADORAS ("
        glbSQL = glbSQL & "VerValTot  SMALLINT,"
        glbSQL = glbSQL & "VerBasIns  SMALLINT,"
        glbSQL = glbSQL & "VerBasIrr  SMALLINT,"
        glbSQL = glbSQL & "VerValBoe  SMALLINT,"
        glbSQL = glbSQL & "VerDesAdt  SMALLINT,"
        glbSQL = glbSQL & "VerLiquido SMALLINT,"
        glbSQL = glbSQL & "VerDesRat  SMALLINT,"
        glbSQL = glbSQL & "VerDesCon  SMALLINT,"
        glbSQL = glbSQL & "VerDesIrr  SMALLINT,"
        glbSQL = glbSQL & "VerInsEmp  SMALLINT)"
      End If

      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, (glbSQL))
        VB6FileMethods.FilePrintLine6(locFile, ("Erro: " & Err.Number & " - " & ErrorToString()))
        glbRelatorioCancelado = True
        ' Returning here means no TableDefs refresh follows a failed CREATE.
        Exit Sub
      Else

        If glbPlataforma = 1 Then
          glbDatabase.TableDefs.Refresh()
        End If

      End If

    End If

  End Sub


  ''' <summary>
  ''' Adds InEspecial to TIPOAPOSENTADORIA on the company database, then defaults empty values to 0.
  ''' </summary>
  Private Sub CriaCampoAposentadoriaEspecial()

    If Not AuditaBaseDados("GP", "TIPOAPOSENTADORIA", "InEspecial", " ") Then


      If glbPlataforma = 1 Then
        glbSQL = "ALTER TABLE TIPOAPOSENTADORIA ADD COLUMN InEspecial INTEGER"
      Else
        glbSQL = "ALTER TABLE TIPOAPOSENTADORIA ADD COLUMN InEspecial smallint NULL"
      End If

      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, (glbSQL))
        VB6FileMethods.FilePrintLine6(locFile, ("Erro: " & Err.Number & " - " & ErrorToString()))
        glbRelatorioCancelado = True
      Else

        If glbPlataforma = 1 Then
          glbDatabase.TableDefs.Refresh()
        End If

      End If

      ' Only rows that are still NULL are filled, so values already set are kept.
      glbSQL = " update TIPOAPOSENTADORIA set InEspecial = 0 where InEspecial Is Null "

      ' The result is discarded, so a failure here is neither logged nor flagged.
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
      End If

    End If

  End Sub

  ''' <summary>
  ''' Adds cdRegistroTrab to EntidadeExterna on the company database as a nullable integer, with no
  ''' value written to existing rows.
  ''' </summary>
  Private Sub CriaCampoEntidadeExternaRegTra()

    If Not AuditaBaseDados("GP", "EntidadeExterna", "cdRegistroTrab", " ") Then
      If glbPlataforma = 1 Then
        glbSQL = "ALTER TABLE EntidadeExterna ADD COLUMN cdRegistroTrab INTEGER"
      Else
        glbSQL = "ALTER TABLE EntidadeExterna ADD COLUMN cdRegistroTrab INT NULL"
      End If

      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, (glbSQL))
        VB6FileMethods.FilePrintLine6(locFile, ("Erro: " & Err.Number & " - " & ErrorToString()))
        glbRelatorioCancelado = True
        Exit Sub
      Else

        If glbPlataforma = 1 Then
          glbDatabase.TableDefs.Refresh()
        End If

      End If

    End If

  End Sub

End Module
