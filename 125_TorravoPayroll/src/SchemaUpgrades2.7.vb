' Schema upgrade steps that run SQL against the company database through supCreateRecordset, each
' gated by an AuditaBaseDados_AuditaDB check on a table or column. One step creates five
' ComprovanteLaser tables, copies the rows from the matching ComprovanteLazer tables and then
' drops those. Another adds vlComplemento to MovimentoVariavel and registers it as an import field
' for every IMPORTACAOORIGEM format with cdTabela 1. A third adds inJaCorrigiu to FaixaTempoBackup
' and runs two conversion routines. SQL text passes through the shared glbSQL, and the field
' registration loop reads its rows through the shared glbSnapShot.
Imports SULibrary

Partial Module SchemaUpgrades2


   ''' <summary>
   ''' Each of the five blocks has its own check, so in a single call one table can be skipped while
   ''' another is created. Within a block the order create, copy, drop matters: dropping before the
   ''' INSERT would leave nothing to copy from.
   ''' </summary>
   Private Sub zzz_AtualizaLaser()

      If Not AuditaBaseDados_AuditaDB("GP", "ComprovanteLaserInstalacao", " ", " ", 0) Then
         ' INSERT ... SELECT * maps columns by position, so this list must keep the same count and
         ' order as ComprovanteLazerInstalacao. Adding or reordering a column here breaks the copy
         ' below.
         glbSQL = "CREATE TABLE ComprovanteLaserInstalacao ("
         glbSQL = glbSQL & "cdFormatacao SMALLINT,"
         glbSQL = glbSQL & "cdTabela SMALLINT,"
         glbSQL = glbSQL & "nmArquivo varchar (150), "
         glbSQL = glbSQL & "nrOrdem1 SMALLINT,"
         glbSQL = glbSQL & "nrOrdem2 SMALLINT,"
         glbSQL = glbSQL & "cdIndicador1 SMALLINT"
         glbSQL = glbSQL & ")"

         If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then

         End If

         'Inserir dados da Tabela anterior
         glbSQL = "INSERT INTO ComprovanteLaserInstalacao " &
                  "SELECT * FROM  ComprovanteLazerInstalacao"
         ' The copy has to run after the CREATE above and before the DROP below.
         If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then

         End If

         ' Apaga a tabela antiga
         glbSQL = "DROP TABLE ComprovanteLazerInstalacao"

         If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then

         End If

      End If

      If Not AuditaBaseDados_AuditaDB("GP", "ComprovanteLaserCampos", " ", " ", 0) Then
         ' The same positional rule applies: these thirteen columns must line up with
         ' ComprovanteLazerCampos for the SELECT * copy.
         glbSQL = "CREATE TABLE ComprovanteLaserCampos ("
         glbSQL = glbSQL & "cdFormatacao SMALLINT,"
         glbSQL = glbSQL & "cdTabela SMALLINT,"
         glbSQL = glbSQL & "cdCampo SMALLINT,"
         glbSQL = glbSQL & "nmCampo VARCHAR (60),"
         glbSQL = glbSQL & "dsCampo VARCHAR (60),"
         glbSQL = glbSQL & "nrColuna SMALLINT,"
         glbSQL = glbSQL & "nrLargura SMALLINT,"
         glbSQL = glbSQL & "TpCampo SMALLINT,"
         glbSQL = glbSQL & "nrCampoIntegracao SMALLINT,"
         glbSQL = glbSQL & "dsConteudo VARCHAR (100),"
         glbSQL = glbSQL & "dsConteudoInformado VARCHAR (100),"
         glbSQL = glbSQL & "dsMascara VARCHAR (60),"
         glbSQL = glbSQL & "sqClassificacao SMALLINT"
         glbSQL = glbSQL & ")"

         If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then

         End If

         'Inserir dados da Tabela anterior
         glbSQL = "INSERT INTO ComprovanteLaserCampos " &
                  "SELECT * FROM  ComprovanteLazerCampos"
         If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then

         End If

         ' Apaga a tabela antiga
         glbSQL = "DROP TABLE ComprovanteLazerCampos"

         If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then

         End If

      End If

      If Not AuditaBaseDados_AuditaDB("GP", "ComprovanteLaserCamposDestino", " ", " ", 0) Then
         ' Uses the same thirteen columns as ComprovanteLaserCampos, but nmCampo and dsCampo are
         ' 100 characters wide instead of 60.
         glbSQL = "CREATE TABLE ComprovanteLaserCamposDestino ("
         glbSQL = glbSQL & "cdFormatacao SMALLINT,"
         glbSQL = glbSQL & "cdTabela SMALLINT,"
         glbSQL = glbSQL & "cdCampo SMALLINT,"
         glbSQL = glbSQL & "nmCampo VARCHAR (100),"
         glbSQL = glbSQL & "dsCampo VARCHAR (100),"
         glbSQL = glbSQL & "nrColuna SMALLINT,"
         glbSQL = glbSQL & "nrLargura SMALLINT,"
         glbSQL = glbSQL & "TpCampo SMALLINT,"
         glbSQL = glbSQL & "nrCampoIntegracao SMALLINT,"
         glbSQL = glbSQL & "dsConteudo VARCHAR (100),"
         glbSQL = glbSQL & "dsConteudoInformado VARCHAR (100),"
         glbSQL = glbSQL & "dsMascara VARCHAR (60),"
         glbSQL = glbSQL & "sqClassificacao SMALLINT"
         glbSQL = glbSQL & ")"

         If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then

         End If

         'Inserir dados da Tabela anterior
         glbSQL = "INSERT INTO ComprovanteLaserCamposDestino " &
                  "SELECT * FROM  ComprovanteLazerCamposDestino"
         If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then

         End If

         ' Apaga a tabela antiga
         glbSQL = "DROP TABLE ComprovanteLazerCamposDestino"

         If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then

         End If

      End If

      If Not AuditaBaseDados_AuditaDB("GP", "ComprovanteLaserFormato", " ", " ", 0) Then
         ' Eleven columns, which must match ComprovanteLazerFormato in count and order for the
         ' positional SELECT * copy.
         glbSQL = "CREATE TABLE ComprovanteLaserFormato ("
         glbSQL = glbSQL & "cdFormatacao smallint, "
         glbSQL = glbSQL & "cdTabela smallint, "
         glbSQL = glbSQL & "dsFormatacao varchar (60), "
         glbSQL = glbSQL & "nmArquivo varchar (150), "
         glbSQL = glbSQL & "nmArquivoDestino varchar (150), "
         glbSQL = glbSQL & "tpFormatacao smallint, "
         glbSQL = glbSQL & "dsSeparadorCampo varchar (3), "
         glbSQL = glbSQL & "inConsideraCabecalho smallint, "
         glbSQL = glbSQL & "dsFormatoData varchar (20), "
         glbSQL = glbSQL & "inAnoQuatroDigitos smallint, "
         glbSQL = glbSQL & "dsDelimitadorData varchar (20)"
         glbSQL = glbSQL & ")"

         If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then

         End If

         'Inserir dados da Tabela anterior
         glbSQL = "INSERT INTO ComprovanteLaserFormato " &
                  "SELECT * FROM  ComprovanteLazerFormato"
         If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then

         End If

         ' Apaga a tabela antiga
         glbSQL = "DROP TABLE ComprovanteLazerFormato"

         If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then

         End If

      End If

      If Not AuditaBaseDados_AuditaDB("GP", "ComprovanteLaserOrigem", " ", " ", 0) Then
         ' Differs from ComprovanteLaserCampos only in dsCampo, which is widened to 100, while
         ' nmCampo stays at 60.
         glbSQL = "CREATE TABLE ComprovanteLaserOrigem ("
         glbSQL = glbSQL & "cdFormatacao SMALLINT,"
         glbSQL = glbSQL & "cdTabela SMALLINT,"
         glbSQL = glbSQL & "cdCampo SMALLINT,"
         glbSQL = glbSQL & "nmCampo VARCHAR (60),"
         glbSQL = glbSQL & "dsCampo VARCHAR (100),"
         glbSQL = glbSQL & "nrColuna SMALLINT,"
         glbSQL = glbSQL & "nrLargura SMALLINT,"
         glbSQL = glbSQL & "TpCampo SMALLINT,"
         glbSQL = glbSQL & "nrCampoIntegracao SMALLINT,"
         glbSQL = glbSQL & "dsConteudo VARCHAR (100),"
         glbSQL = glbSQL & "dsConteudoInformado VARCHAR (100),"
         glbSQL = glbSQL & "dsMascara VARCHAR (60),"
         glbSQL = glbSQL & "sqClassificacao SMALLINT"
         glbSQL = glbSQL & ")"

         If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then

         End If

         'Inserir dados da Tabela anterior
         glbSQL = "INSERT INTO ComprovanteLaserOrigem " &
                  "SELECT * FROM  ComprovanteLazerOrigem"
         If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then

         End If

         ' Apaga a tabela antiga
         glbSQL = "DROP TABLE ComprovanteLazerOrigem"

         If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then

         End If

      End If

   End Sub
   ''' <summary>
   ''' Returns the ID of a BOTAO row that has no botao_imagem entry, or 0 when the query fails or
   ''' anything throws.
   ''' </summary>
   Private Function funRetornaTop1Botao() As Integer

      Dim rsGruposEvento As VBLibrary.DAORecordset
      Dim vId As Integer

      Try
         vId = 0

         ' Any BOTAO row without an image row qualifies, and with no ORDER BY, TOP(1) may return
         ' any of them. This query reads glbDatabase, not the company database that the upgrade
         ' steps use.
         If Not supCreateRecordset("select TOP(1) ID from BOTAO where ID not in (select id_botao from botao_imagem)", 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Leitura_Escrita, glbPlataforma, rsGruposEvento) Then
            ' A failed query jumps to L1 while vId is still 0, so the result is 0 here as well.
            GoTo L1
         End If


         vId = rsGruposEvento("ID").Value

L1:

         Return vId


      Catch ex As Exception
         ' Any exception in the query or in the ID read also gives 0, so callers see the same
         ' value for every failure.
         Return 0

      End Try

   End Function
   Private Sub zzz_subCriavlComplemento()

      ' The ALTER and the field rows below sit under this one check, so the field rows are
      ' inserted only in a call where the check for vlComplemento returns False.
      If Not AuditaBaseDados_AuditaDB("GP", "MovimentoVariavel", "vlComplemento", " ", 0) Then

         'Criando o campo no mes
         glbSQL = "ALTER TABLE MovimentoVariavel ADD COLUMN vlComplemento varchar(8)"
         If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then
         End If


         glbSQL = "SELECT * FROM IMPORTACAOORIGEM"
         glbSQL = glbSQL & " Where cdTabela = 1"
         ' The loop below reads glbSnapShot after this call. It depends on the INSERT calls inside
         ' the loop, which pass 128 where this call passes 0, leaving glbSnapShot positioned on
         ' these rows.
         If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura_Escrita, glbPlataforma) Then
         End If

         Do While Not glbSnapShot.EOF

            ' One field row is added per format with cdTabela 1. Only cdFormatacao varies between
            ' rows, and cdCampo is always 9.
            glbSQL = "INSERT INTO IMPORTACAOORIGEMCAMPO ("
            glbSQL = glbSQL & "   cdFormatacao,"
            glbSQL = glbSQL & "   cdTabela,"
            glbSQL = glbSQL & "   cdCampo,"
            glbSQL = glbSQL & "   nmCampo,"
            glbSQL = glbSQL & "   dsCampo,"
            glbSQL = glbSQL & "   nrColuna,"
            glbSQL = glbSQL & "   nrLargura,"
            glbSQL = glbSQL & "   tpCampo,"
            glbSQL = glbSQL & "   nrCampoIntegracao,"
            glbSQL = glbSQL & "   dsConteudo,"
            glbSQL = glbSQL & "   dsConteudoInformado"
            glbSQL = glbSQL & "   )"
            glbSQL = glbSQL & "Values ("
            ' cdFormatacao is concatenated unquoted as a numeric literal. A format with
            ' cdFormatacao 4 gets (4, 1, 9, 'VlComplemento', 'Complemento', 0, 0, 10, 8, ' ', '
            ' ').
            glbSQL = glbSQL & glbSnapShot("cdFormatacao").Value & ","
            glbSQL = glbSQL & "   1,"
            glbSQL = glbSQL & "   9,"
            glbSQL = glbSQL & "   'VlComplemento',"
            glbSQL = glbSQL & "   'Complemento',"
            glbSQL = glbSQL & "   0,"
            glbSQL = glbSQL & "   0,"
            glbSQL = glbSQL & "   10,"
            glbSQL = glbSQL & "   8,"
            glbSQL = glbSQL & "   ' ',"
            glbSQL = glbSQL & "   ' '"
            glbSQL = glbSQL & "   )"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then
            End If
            ' Moving to the next row before the next pass is what lets the loop reach EOF.
            glbSnapShot.MoveNext()
         Loop

         ' The recordset is closed only inside the check, after the loop has consumed it.
         glbSnapShot.Close()

      End If

   End Sub
   Private Sub zzz_CorrigeConverteTS()
      ' For a Boolean result, a True check gives Not = False, which equals 0, so the block runs. A
      ' False check gives True, which VB compares as -1, so the block is skipped. This check
      ' passes an empty column argument where the others pass a space.
      If (Not AuditaBaseDados_AuditaDB("GP", "FaixaTempoBackup", "", " ", 0)) = 0 Then
         ' The column add and both conversions share this check, so they run together only in a
         ' call where inJaCorrigiu is reported missing.
         If Not AuditaBaseDados_AuditaDB("GP", "FaixaTempoBackup", "inJaCorrigiu", " ", 0) Then
            glbSQL = "ALTER TABLE FaixaTempoBackup ADD COLUMN inJaCorrigiu SMALLINT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then
            End If
            ' The conversions run after the ALTER, so inJaCorrigiu already exists when they start.
            ' They run in that order, one after the other.
            ConvertTimeRangeTableWithoutLeaveOption()
            ConvertTimeBandsWithoutAbsenceOption()
         End If
      End If
   End Sub

End Module
