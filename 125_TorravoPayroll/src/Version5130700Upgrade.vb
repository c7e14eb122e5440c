' Brings the company database to version 5130700 by running three schema steps in a fixed order
' and then recording the version through supAtualizaVersao and AtualizaVersaoEmpresa. Each step
' first asks AuditaBaseDados whether a table or column is present and only creates what it reports
' missing, so running the upgrade again leaves existing columns and rows alone. All statements go
' through supCreateRecordset against glbDataBaseEmpresa, and the steps share glbSQL, glbSnapShot,
' locFile and glbRelatorioCancelado. A failed statement is written with its error number and text
' to locFile and sets glbRelatorioCancelado.
Imports SULibrary
Imports VBLibrary

Module Version5130700Upgrade
    
    
    Public Sub AtualizaVersao5130700()
        
        ' Any raised error jumps to TrataErro; the version is recorded only after all three steps
        ' have returned.
        On Error GoTo TrataErro
        
        ' Creates and seeds the salary-type table before SALARIOFAIXA gains its cdSalario column.
        subTipoSalario()
        
        subSalarioFaixa()
        
        subMotivoAfastamento()

        ' Both calls receive the same version number twice; the sub exits without a message only
        ' when both return True, otherwise control falls through into TrataErro.
        If supAtualizaVersao(5130700, 5130700) Then

            If AtualizaVersaoEmpresa(5130700, 5130700) Then
                Exit Sub
            End If

        End If
        
TrataErro:
        ' Shows the translated text of the current Err as a critical message box, reached either
        ' by a raised error or by the fall-through above.
        VB6Methods.MsgBox6(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical, Nothing)
        
    End Sub

    Public Sub subSalarioFaixa()
        Dim strSQL As String
        strSQL = ""
        ' Acts only when SALARIOFAIXA exists and lacks cdSalario; if the table is missing nothing
        ' happens, and an existing column is never reset.
        If AuditaBaseDados("GP", "SALARIOFAIXA", "", "", 0) Then
            If Not AuditaBaseDados("GP", "SALARIOFAIXA", "cdSalario", "", 0) Then
                strSQL = "ALTER TABLE SALARIOFAIXA ADD cdSalario SMALLINT "
                ' A failure is logged to locFile and flags glbRelatorioCancelado, but the UPDATE
                ' below is still attempted.
                If Not supCreateRecordset(strSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, strSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If
                
                ' Gives every row present at upgrade time cdSalario 0 instead of leaving the new
                ' column NULL.
                glbSQL = "UPDATE SALARIOFAIXA SET cdSalario = 0"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If
            End If
        End If
     End Sub
    
    Public Sub subTipoSalario()
          
          ' The table is created only when AuditaBaseDados reports it missing; a failed CREATE
          ' logs, flags glbRelatorioCancelado and leaves the sub before any seeding.
          If Not AuditaBaseDados("GP", "TIPOSALARIO", "", "", 0) Then

              glbSQL = "CREATE TABLE TIPOSALARIO ("
              glbSQL = glbSQL & " cdSalario  SMALLINT, "
              glbSQL = glbSQL & " dsSalario  VARCHAR(30), "
              ' cdSalario is the primary key, so the database rejects a second row with the same
              ' code.
              glbSQL = glbSQL & " CONSTRAINT PK_TipoSalario PRIMARY KEY "
              glbSQL = glbSQL & "(cdSalario))"

              If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                  VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                  VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                  glbRelatorioCancelado = True
                  Exit Sub
              End If
          
          End If
          
          ' Codes 1, 2 and 3 are each looked up and inserted only when absent; for example, if
          ' rows 1 and 3 already exist, only the row for 2 is inserted, so reruns add no
          ' duplicates.
          glbSQL = "SELECT * FROM TIPOSALARIO where cdSalario = 1"
          ' The return value is ignored; the code reads the lookup's rows from glbSnapShot and
          ' inserts when it is at EOF.
          If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then 'Reabre Consulta
          End If  'Reabre Consulta
          If (glbSnapShot.EOF) Then
              glbSQL = "INSERT INTO TIPOSALARIO (cdSalario, dsSalario) VALUES (1,'GERAL')"
              If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
              End If
          End If
          ' Closes the recordset before glbSnapShot is reused for the next code.
          glbSnapShot.Close()
          
          glbSQL = "SELECT * FROM TIPOSALARIO where cdSalario = 2"
          If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then 'Reabre Consulta
          End If  'Reabre Consulta
          If (glbSnapShot.EOF) Then
              glbSQL = "INSERT INTO TIPOSALARIO (cdSalario, dsSalario) VALUES (2,'EDUCAÇÃO')"
              If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
              End If
          End If
          glbSnapShot.Close()
          
          glbSQL = "SELECT * FROM TIPOSALARIO where cdSalario = 3"
          If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then 'Reabre Consulta
          End If  'Reabre Consulta
          If (glbSnapShot.EOF) Then
              glbSQL = "INSERT INTO TIPOSALARIO (cdSalario, dsSalario) VALUES (3,'SAÚDE')"
              If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
              End If
          End If
          glbSnapShot.Close()
      
    End Sub
    
    Public Sub subMotivoAfastamento()
        Dim strSQL As String
        strSQL = ""
        ' Same pattern as subSalarioFaixa: the column is added and filled only when
        ' MotivoAfastamento exists and lacks inConsideraCIDAfastamento, and a failed ALTER still
        ' lets the UPDATE run.
        If AuditaBaseDados("GP", "MotivoAfastamento", "", "", 0) Then
            If Not AuditaBaseDados("GP", "MotivoAfastamento", "inConsideraCIDAfastamento", "", 0) Then
                strSQL = "ALTER TABLE MotivoAfastamento ADD inConsideraCIDAfastamento SMALLINT "
                If Not supCreateRecordset(strSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, strSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If
                
                ' Every reason present at upgrade time gets -1, so older rows hold a value in the
                ' new column rather than NULL.
                glbSQL = "UPDATE MotivoAfastamento SET inConsideraCIDAfastamento = -1"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If
            End If
        End If
     End Sub
    
End Module
