' Applies three schema additions to the company database, then calls supAtualizaVersao and
' AtualizaVersaoEmpresa with 5130400. Each step asks AuditaBaseDados first, so it only alters or
' creates what is reported missing. When a statement does not succeed, the step writes the SQL and
' the error to locFile and sets glbRelatorioCancelado instead of raising.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods

Module Version5130400Update

   Sub AtualizaVersao5130400()

      On Error GoTo Erro_Atualizacao

      subSiprevCargos()
      subSiprevAbonoPermanencia()
      subEmpresasAgrupadas()

      ' A step that fails without raising only logs and sets the flag, so these version calls
      ' still run afterwards.
      If supAtualizaVersao(5130400, 5130400) Then
         If AtualizaVersaoEmpresa(5130400, 5130400) Then
            Exit Sub
         End If
      End If

Erro_Atualizacao:

      MsgBox6(supRetornaErroTraduzido(Err, True), vbCritical, Nothing)

   End Sub

   Sub subSiprevCargos()
      Dim locSQL As String = ""

      If AuditaBaseDados("GP", "SiprevCargos", "", "", 0) Then
         ' The presence of inDedicacaoExclusiva alone decides whether both SMALLINT columns are
         ' added in the one ALTER statement.
         If Not AuditaBaseDados("GP", "SiprevCargos", "inDedicacaoExclusiva", "", 0) Then
            locSQL = "ALTER TABLE SiprevCargos ADD inDedicacaoExclusiva SMALLINT, "
            locSQL &= " inAposentadoriaEspecial SMALLINT "

            If Not supCreateRecordset(locSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
               FilePrintLine6(CInt(locFile), locSQL)
               FilePrintLine6(CInt(locFile), "Erro: " & Err.Number & " - " & ErrorToString())
               glbRelatorioCancelado = True
            End If
         End If
      End If
   End Sub

   Sub subSiprevAbonoPermanencia()

      ' The table is created only when AuditaBaseDados reports it absent, with cdVerba as its sole
      ' column and key.
      If Not AuditaBaseDados("GP", "SiprevAbonoPermanencia", "", "", 0) Then
         'Definição da sql de criação da tabela
         glbSQL = "CREATE TABLE SiprevAbonoPermanencia ("
         ' glbSQL is global, and each table step overwrites it before appending, so it holds only
         ' the latest statement.
         glbSQL &= " cdVerba  SmallInt, "
         glbSQL &= " CONSTRAINT PK_SiprevAbonoPermanencia PRIMARY KEY (cdVerba))"

         'Criação da tabela
         If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            FilePrintLine6(CInt(locFile), glbSQL)
            FilePrintLine6(CInt(locFile), "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
         End If
      End If

   End Sub

   Sub subEmpresasAgrupadas()

      ' Same pattern as the abono table. The key is named PK_EmpresasAgrupadas, while the table is
      ' MANAD_EmpresaAgrupada.
      If Not AuditaBaseDados("GP", "MANAD_EmpresaAgrupada", "", "", 0) Then
         'Definição da sql de criação da tabela
         glbSQL = "CREATE TABLE MANAD_EmpresaAgrupada ("
         glbSQL &= " cdEmpresaAgrupada  SmallInt, "
         glbSQL &= " CONSTRAINT PK_EmpresasAgrupadas PRIMARY KEY (cdEmpresaAgrupada))"

         'Criação da tabela
         If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            FilePrintLine6(CInt(locFile), glbSQL)
            FilePrintLine6(CInt(locFile), "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
         End If
      End If

   End Sub

End Module
