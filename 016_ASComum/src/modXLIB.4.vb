' Lookup and maintenance helpers that run against the global database connection. Most functions
' concatenate a SQL string, open a read-only recordset with supCreateRecordset, and return one
' field or a formatted string. Any exception is shown through supSMsgBox, and the function then
' returns an empty or False result. Other helpers cover deleting a document row from a grid,
' writing a stored document to disk in chunks, reserving the next movement number under a table
' lock, and checking or altering schema through SYSOBJECTS and SYSCOLUMNS. Several functions reuse
' the global glbSQL as scratch space, so each call overwrites the text left by the previous one.
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support

Partial Public Module modXLIB

  ''' <summary>
  ''' Looks up a location by its reduced code. It returns "" for a zero code, a failed open or no
  ''' matching row; otherwise it returns the part named by parCampoRetorno.
  ''' </summary>
  Public Function funProcuraLocalizacao_CM(ByVal parCodigo As Integer, Optional ByVal pdtAno As Short = 0, Optional ByVal parCampoRetorno As String = "TODOS") As String

    Dim vSQL As String = ""
    Dim rsLocal As vbLibrary.DAORecordset

    Try

      ' The empty result is set first so that every early Exit Function returns "".
      funProcuraLocalizacao_CM = ""

      If Val(parCodigo) = 0 Then
        Exit Function
      End If

      vSQL = "SELECT cdLocalizacao, dsLocalizacao, inNatureza FROM Localizacao "

      vSQL = vSQL & " WHERE cdLocalReduzido = " & parCodigo
      ' The year filter applies only when the global control flag is on and a positive year is
      ' passed. Otherwise the reduced code alone selects the row, and the first row read is used.
      If glbInControlaOrgaoAnoCM And pdtAno > 0 Then
        vSQL = vSQL & " AND dtAno = " & pdtAno
      End If

      If Not supCreateRecordset(vSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.SomenteLeitura, glbPlataforma, rsLocal) Then
        Exit Function
      End If

      If Not rsLocal.EOF Then
        Select Case parCampoRetorno
          Case "cdLocalizacao"
            vSQL = supEditaMascara(rsLocal("cdLocalizacao").Value, glbMascLocal)
          Case "dsLocalizacao"
            vSQL = rsLocal("dsLocalizacao").Value
          Case "inNatureza"
            vSQL = rsLocal("inNatureza").Value
          Case "TODOS"
            vSQL = rsLocal("inNatureza").Value
            vSQL = vSQL & supEditaMascara(rsLocal("cdLocalizacao").Value, glbMascLocal)
            vSQL = vSQL & " " & rsLocal("dsLocalizacao").Value
        End Select
        funProcuraLocalizacao_CM = vSQL
      End If

      rsLocal.Close()

    Catch ex As Exception

      ' The error is reported to the user, and the function returns the "" already assigned.
      supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

    End Try

  End Function

  ''' <summary>
  ''' Returns the description for the given warehouse code, or "" when no row matches or the open
  ''' fails.
  ''' </summary>
  Public Function funProcuraDsAlmoxarifado(pcdAlmoxarifado As Short) As String

    Dim vSQL As String = ""
    Dim rsLocal As vbLibrary.DAORecordset

    Try

      funProcuraDsAlmoxarifado = ""

      vSQL = "SELECT dsAlmoxarifado FROM Almoxarifado WHERE cdAlmoxarifado = " & pcdAlmoxarifado

      If Not supCreateRecordset(vSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.SomenteLeitura, glbPlataforma, rsLocal) Then
        Exit Function
      End If

      If Not rsLocal.EOF Then
        funProcuraDsAlmoxarifado = rsLocal("dsAlmoxarifado").Value
      End If

      rsLocal.Close()

    Catch ex As Exception

      supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

    End Try

  End Function

  ''' <summary>
  ''' Removes the grid's current row from the documents array. Array element N matches grid row N,
  ''' so index 0 is never used as a row.
  ''' </summary>
  Public Sub subDocExcluiLinha(ByRef parDocumentos() As typDocumentos, ByRef parDocumentosExcluidos() As Integer, partrgSequencias As SUControls.ISUGrid)

    Dim I As Short

    Try

      With partrgSequencias
        ' RowIndex 0 means no data row is selected, so nothing changes.
        If .RowIndex > 0 Then
          ' Only rows loaded from the database have their sequence number appended to
          ' parDocumentosExcluidos. Rows added in this session are simply dropped.
          If parDocumentos(.RowIndex).inCarregado = True Then
            ReDim Preserve parDocumentosExcluidos(VB6ArrayMethods.UBound6(parDocumentosExcluidos, 1) + 1)
            parDocumentosExcluidos(VB6ArrayMethods.UBound6(parDocumentosExcluidos, 1)) = parDocumentos(.RowIndex).nrSequencia
          End If
          ' Each later entry moves down one slot, field by field. With Rows=4 and RowIndex=2,
          ' entries 3 and 4 move to 2 and 3. The loop reads element .Rows, so the array bound must
          ' reach at least the grid's row count.
          For I = .RowIndex + 1 To .Rows
            parDocumentos(I - 1).dsDocumento = parDocumentos(I).dsDocumento
            parDocumentos(I - 1).dtGravaDoc = parDocumentos(I).dtGravaDoc
            parDocumentos(I - 1).endArquivo = parDocumentos(I).endArquivo
            parDocumentos(I - 1).inAlterado = parDocumentos(I).inAlterado
            parDocumentos(I - 1).inCarregado = parDocumentos(I).inCarregado
            parDocumentos(I - 1).inTipoFormato = parDocumentos(I).inTipoFormato
            parDocumentos(I - 1).nrSequencia = parDocumentos(I).nrSequencia
            parDocumentos(I - 1).dsTipoFormato = parDocumentos(I).dsTipoFormato
          Next
          ' The last element is now a duplicate of the one before it, so shrinking the array by
          ' one discards it.
          ReDim Preserve parDocumentos(VB6ArrayMethods.UBound6(parDocumentos, 1) - 1)
          ' Setting the grid's row count to the new upper bound keeps grid row N paired with array
          ' element N.
          .Rows = VB6ArrayMethods.UBound6(parDocumentos, 1)
          .Refresh(0)
        End If
      End With

    Catch ex As Exception

      supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

    End Try

  End Sub

  ''' <summary>
  ''' Writes the stored document for a material and sequence into parNomeArquivo, resolved relative
  ''' to the application folder. Returns True only after the whole blob has been written.
  ''' </summary>
  Public Function funLeArquivoDocumentoAnexo(ByVal parNomeArquivo As String, ByVal parcdMaterial As Integer, ByVal parnrSequencia As Integer) As Boolean

    On Error GoTo ERR_Renamed

    Dim vArq As Short
    Dim vLeitura() As Byte
    Dim vSugestao As String, vArqAchado As String
    Dim rsAnexos As vbLibrary.DAORecordset

    ' Switching to the application's drive and folder makes a relative parNomeArquivo resolve
    ' there.
    ChDrive(VB.Left(supCaminhoAplicacao, 2))
    ChDir(supCaminhoAplicacao)
    vArqAchado = VB6Methods.Dir6(parNomeArquivo, FileAttribute.Normal) '  --> Acho o Arquivo

    ' From this point any error, including a failure to delete, open or write the file, jumps to
    ' the "file may be open" message.
    On Error GoTo ERR_Kill
    ' The existing file is deleted first because a binary open does not truncate, and leftover
    ' bytes would otherwise remain after a shorter document.
    If vArqAchado <> "" Then
      Kill(parNomeArquivo) '   --> Apago arquivo
    End If
    vSugestao = "SELECT * FROM DocumentosAnexados "
    vSugestao = vSugestao & " WHERE cdMaterial = " & parcdMaterial
    vSugestao = vSugestao & " AND nrSequencia = " & parnrSequencia

    If Not supCreateRecordset(vSugestao, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SomenteLeitura, glbPlataforma, rsAnexos) Then
      Exit Function
    End If

    If rsAnexos.EOF Then
      Call supSMsgBox("Não existe Documento gravado para este Processo!", vbOKOnly + vbExclamation)
      funLeArquivoDocumentoAnexo = False
      Exit Function
    End If

    ' FreeFile6 supplies an unused file number for the binary open.
    vArq = VB6FileMethods.FreeFile6(0)

    VB6FileMethods.FileOpen6(vArq, parNomeArquivo, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, -1)

    Dim vQtdBytes As Integer
    Const cTamanhoChunk As Short = 16384
    Dim i As Integer, qtdeChunks As Integer, qtdeResto As Short, Resto As Short

    ' FieldSize gives the length of the stored document in bytes, which drives the chunk loop.
    vQtdBytes = rsAnexos("sbdocumento").FieldSize

    If vQtdBytes = 0 Then
      Call supSMsgBox("O documento gravado para este Processo está vazio!", vbOKOnly + vbExclamation)
      funLeArquivoDocumentoAnexo = False
      rsAnexos.Close()
      Exit Function
    End If

    ' For 40000 bytes, this gives 2 full chunks and a remainder of 7232. The loop then reads 16384
    ' bytes at 0, 16384 at 16384, and 7232 at 32768. For an exact multiple such as 32768, the
    ' remainder is 0 and the final pass is skipped by the Resto > 0 test.
    qtdeChunks = vQtdBytes \ cTamanhoChunk
    qtdeResto = vQtdBytes Mod cTamanhoChunk

    Resto = cTamanhoChunk
    For i = 0 To qtdeChunks
      If i = qtdeChunks Then
        Resto = qtdeResto
      End If
      If Resto > 0 Then
        vLeitura = rsAnexos("sbdocumento").GetChunk(i * cTamanhoChunk, Resto)
        VB6FileMethods.FilePut6(vArq, vLeitura, -1, False, False)
      End If
    Next i

    rsAnexos.Close()

    VB6FileMethods.FileClose6(vArq)

    funLeArquivoDocumentoAnexo = True

    Exit Function

ERR_Kill:

    supSMsgBox("Não foi possível visualizar o arquivo. O arquivo " & parNomeArquivo & " pode estar aberto!", vbExclamation + vbOKOnly)
    funLeArquivoDocumentoAnexo = False

    Exit Function

' This handler is reached only by errors before the ERR_Kill switch. A supVerificaErro result of 1
' retries the failing statement, 2 clears forms, and any other value falls through returning
' False.
ERR_Renamed:

    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    Select Case supVerificaErro(Err)
      Case 1
        Resume
      Case 2
        Call supLimpaForm(Nothing)
    End Select

  End Function

  ''' <summary>
  ''' Reserves the next movement number. It locks ProximoMovimento, reads MAX, then increments the
  ''' stored counter or inserts 1 into an empty table. For example, a MAX of 41 returns 42 and the
  ''' row becomes 42. It returns 0 when the lock, read or write fails.
  ''' </summary>
  Public Function funProcuraProximoLancamento() As Integer

    Dim vResultado As Integer

    Dim rsProxNRMovimento As vbLibrary.DAORecordset

    Try

      vResultado = 0

      ' The lock must come before glbSQL is set, because funBloqueiaQualquerBanco overwrites
      ' glbSQL itself.
      If funBloqueiaQualquerBanco(Nothing, "ProximoMovimento") <> True Then
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Function
      End If

      glbSQL = "SELECT MAX(nrMovimento) AS PROXIMA FROM ProximoMovimento"

      If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SomenteLeitura, glbPlataforma, rsProxNRMovimento) Then Exit Function

      ' A NULL MAX means the table has no rows yet, so the counter row is created with 1.
      If Not IsNull(rsProxNRMovimento("Proxima").Value) Then
        glbSQL = "UPDATE ProximoMovimento SET "
        glbSQL = glbSQL & "nrMovimento = nrMovimento + 1"
        vResultado = Val(rsProxNRMovimento("Proxima").Value) + 1
      Else
        glbSQL = "INSERT INTO ProximoMovimento ("
        glbSQL = glbSQL & "nrMovimento) "
        glbSQL = glbSQL & "VALUES ("
        glbSQL = glbSQL & 1
        glbSQL = glbSQL & ")"
        vResultado = 1
      End If
      rsProxNRMovimento.Close()

      ' This second call runs the UPDATE or INSERT with an editable recordset type. If it fails,
      ' the result is reset to 0 so no unrecorded number is returned.
      If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.LeituraCriacaoEdicao, glbPlataforma) Then
        vResultado = 0
      End If

    Catch ex As Exception

      supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

    End Try

    funProcuraProximoLancamento = vResultado

  End Function

  ''' <summary>
  ''' Takes an exclusive table lock: a TABLOCKX hint on SQL Server, or LOCK TABLE IN EXCLUSIVE MODE
  ''' on Oracle. On any other platform no statement runs and the result is True. Returns 0 on
  ''' failure.
  ''' </summary>
  Public Function funBloqueiaQualquerBanco(ByVal parBanco As vbLibrary.DAODatabase, ByVal parTabela As String) As Short

    On Error GoTo ERR_Renamed

    Dim vResultado As Short

    vResultado = 0

    ' A blank table name is rejected only on the two platforms that actually build a lock
    ' statement.
    If glbPlataforma = enuPlataforma.SQLServer2005 Or glbPlataforma = enuPlataforma.Oracle Then
      If Trim(parTabela) = "" Then
        Call supSMsgBox("ERRO - Bloqueio não realizado, tabela inválida", vbCritical + vbOKOnly)
        Exit Function
      End If
    End If

    If glbPlataforma = enuPlataforma.SQLServer2005 Then
      glbSQL = "Select Top 1 * from " & parTabela & " with (TABLOCKX)"
      If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.LeituraCriacaoEdicao, glbPlataforma) Then
        Exit Function
      Else
        GoTo FIM
      End If
    Else
      If glbPlataforma = enuPlataforma.Oracle Then
        glbSQL = "LOCK TABLE " & parTabela & " IN EXCLUSIVE MODE"
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.LeituraCriacaoEdicao, glbPlataforma) Then
          Exit Function
        End If
      End If
    End If
FIM:

    ' True stored in a Short becomes -1, which still compares equal to True in callers such as
    ' funProcuraProximoLancamento.
    funBloqueiaQualquerBanco = True
    Exit Function

ERR_Renamed:

    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    Select Case supVerificaErro(Err)
      Case 1
        Resume
      Case 2
        Call supLimpaForm(Nothing)
    End Select

  End Function

  ''' <summary>
  ''' Returns the material description for the code, or "" when there is no row, the open fails or
  ''' an exception occurs.
  ''' </summary>
  Public Function funProcuradsMaterial(ByVal pcdMaterial As Integer) As String

    Dim vSQL As String

    Dim rsPesquisa As vbLibrary.DAORecordset


    Try

      funProcuradsMaterial = ""
      vSQL = "SELECT dsMaterial FROM Produto WHERE cdMaterial = " & pcdMaterial

      If Not supCreateRecordset(vSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SomenteLeitura, glbPlataforma, rsPesquisa) Then
        funProcuradsMaterial = ""
        Exit Function
      End If

      If Not rsPesquisa.EOF Then
        funProcuradsMaterial = rsPesquisa("dsMaterial").Value
      End If
      rsPesquisa.Close()

    Catch ex As Exception

      supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
      funProcuradsMaterial = ""

    End Try

  End Function

  ''' <summary>
  ''' Returns the manufacturer description, or "". This function overwrites the shared glbSQL.
  ''' </summary>
  Public Function funProcuradsFabricante(ByVal pcdFabricante As Integer) As String

    ' VARIAVEIS
    Dim rsPesquisa As vbLibrary.DAORecordset

    Try

      funProcuradsFabricante = ""
      glbSQL = "SELECT dsFabricante FROM Fabricante "
      glbSQL = glbSQL & " WHERE cdFabricante = " & pcdFabricante

      If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SomenteLeitura, glbPlataforma, rsPesquisa) Then Exit Function

      If Not rsPesquisa.EOF Then
        funProcuradsFabricante = rsPesquisa("dsFabricante").Value
      End If
      rsPesquisa.Close()

    Catch ex As Exception

      supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

    End Try

  End Function

  ''' <summary>
  ''' Returns daMaterial for the product code. It is filtered by type when ptpProduto is nonzero,
  ''' and by reduced class when parClassificacao is nonzero.
  ''' </summary>
  Public Function funProcuraDaProduto(ByVal pcdProduto As Integer, ByVal ptpProduto As Short, Optional ByVal parClassificacao As Integer = 0) As String

    ' VARIAVEIS
    Dim vSQL As String = ""
    Dim rsDa As vbLibrary.DAORecordset

    Try

      funProcuraDaProduto = ""

      vSQL = "SELECT daMaterial FROM Produto WHERE cdMaterial = " & pcdProduto
      If ptpProduto <> 0 Then
        vSQL = vSQL & " AND tpMaterial = " & ptpProduto
      End If

      ' An Integer used as a condition is True for any nonzero value, so 0 skips the class filter.
      If parClassificacao Then
        vSQL = vSQL & " AND cdClasseReduzido = " & parClassificacao
      End If
      If Not supCreateRecordset(vSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.SomenteLeitura, glbPlataforma, rsDa) Then Exit Function

      If Not rsDa.EOF Then
        funProcuraDaProduto = rsDa("daMaterial").Value
      End If
      rsDa.Close()

    Catch ex As Exception

      supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

    End Try


  End Function

  Public Function funProcuraClassificacao_CM(ByVal parCodigo As Integer) As String

    ' VARIAVEIS
    Dim rsClassificacao As vbLibrary.DAORecordset

    Try

      funProcuraClassificacao_CM = ""

      glbSQL = "SELECT cdClassificacao, dsClassificacao, inNatureza FROM Classificacao"
      glbSQL = glbSQL & " WHERE cdClasseReduzido = " & parCodigo

      If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SomenteLeitura, glbPlataforma, rsClassificacao) Then
        Exit Function
      End If

      If Not rsClassificacao.EOF Then
        glbSQL = rsClassificacao("inNatureza").Value
        glbSQL = glbSQL & supEditaMascara(rsClassificacao("cdClassificacao").Value, glbMascClasse)
        glbSQL = glbSQL & " " & rsClassificacao("dsClassificacao").Value
        funProcuraClassificacao_CM = glbSQL
      End If

      rsClassificacao.Close()

    Catch ex As Exception

      supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

    End Try

  End Function

  ''' <summary>
  ''' Returns the class description. The default is a single space, not "", when there is no row or
  ''' the open fails.
  ''' </summary>
  Public Function funProcuraClasseRed(ByVal parCodigo As Integer) As String

    ' VARIAVEIS
    Dim rsClassificacao As vbLibrary.DAORecordset

    Try

      funProcuraClasseRed = " "

      glbSQL = "SELECT dsClassificacao FROM Classificacao where cdClasseReduzido = " & parCodigo

      If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SomenteLeitura, glbPlataforma, rsClassificacao) Then
        Exit Function
      End If

      If Not rsClassificacao.EOF Then
        funProcuraClasseRed = rsClassificacao("dsClassificacao").Value
      End If

      rsClassificacao.Close()

    Catch ex As Exception

      supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

    End Try

  End Function

  ''' <summary>
  ''' Checks for a user table by delegating to fugExisteViewTabela, using the default database when
  ''' none is passed.
  ''' </summary>
  Public Function fugExisteTabela(ByVal parTabela As String, Optional ByVal parBanco As vbLibrary.DAODatabase = Nothing) As Boolean

    Try

      fugExisteTabela = fugExisteViewTabela(parTabela, enuTipoObjetoBanco.Tabela, parBanco, "")

    Catch ex As Exception

      supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

    End Try

  End Function

  ''' <summary>
  ''' Checks for a view the same way.
  ''' </summary>
  Public Function fugExisteView(ByVal parView As String, Optional ByVal parBanco As vbLibrary.DAODatabase = Nothing) As Boolean

    Try

      fugExisteView = fugExisteViewTabela(parView, enuTipoObjetoBanco.View, parBanco, "")

    Catch ex As Exception

      supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

    End Try

  End Function

  ''' <summary>
  ''' Returns True when SYSOBJECTS holds an object with the given name and type. A non-empty
  ''' parNomeBanco is turned into a prefix, so "Base" queries Base.dbo.SYSOBJECTS.
  ''' </summary>
  Public Function fugExisteViewTabela(ByVal parNome As String, ByVal parTipoObjetoBanco As enuTipoObjetoBanco, Optional ByVal parBanco As vbLibrary.DAODatabase = Nothing, Optional ByVal parNomeBanco As String = "") As Boolean

    Dim vSQL As String = ""
    Dim rsObjeto As vbLibrary.DAORecordset

    fugExisteViewTabela = False

    Try

      ' With no database passed, the global ODBC connection is used, and it is passed as both
      ' database arguments below.
      If parBanco Is Nothing Then
        parBanco = glbDataBaseODBC
      End If

      If parNomeBanco <> "" Then
        parNomeBanco &= ".dbo."
      End If

      vSQL = String.Empty
      vSQL &= "SELECT name "
      vSQL = vSQL & "  FROM " & parNomeBanco & "SYSOBJECTS "
      ' Doubling single quotes keeps a name containing an apostrophe inside the string literal.
      vSQL = vSQL & " WHERE name = '" & Replace(parNome, "'", "''") & "'"

      Select Case parTipoObjetoBanco
        Case enuTipoObjetoBanco.View
          vSQL &= " AND xtype = 'V'"
        Case enuTipoObjetoBanco.Tabela
          vSQL &= " AND xtype = 'U'"
        Case enuTipoObjetoBanco.Funcao
          vSQL &= " AND xtype = 'FN'"
        Case enuTipoObjetoBanco.Todos
          vSQL &= " AND (xtype = 'V' OR  xtype = 'U' OR xtype = 'FN') "
      End Select

      If Not supCreateRecordset(vSQL, 0, parBanco, parBanco, TipoRecordset.SomenteLeitura, glbPlataforma, rsObjeto) Then
        Exit Function
      End If

      ' The object exists exactly when at least one row came back.
      fugExisteViewTabela = Not rsObjeto.EOF
      rsObjeto.Close()

    Catch ex As Exception

      supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

    End Try

  End Function

  ''' <summary>
  ''' With an empty parCampo, this checks only that some object named parTabela exists, of any type.
  ''' Otherwise it joins SYSCOLUMNS on the object Id to find the named column. Errors show a message
  ''' and return False.
  ''' </summary>
  Public Function fugExisteCampo(ByVal parTabela As String, Optional ByVal parCampo As String = "", Optional ByVal parBanco As vbLibrary.DAODatabase = Nothing) As Boolean

    Try

      Dim vBanco As vbLibrary.DAODatabase
      If parBanco IsNot Nothing Then
        vBanco = parBanco
      Else
        vBanco = glbDataBaseODBC
      End If

      ' Using disposes the query object even on the early Return inside the block.
      Using vQuery As New clsQuery(vBanco)
        If parCampo = "" Then
          vQuery.Append("SELECT SYSOBJECTS.Name")
          vQuery.Append("  FROM SYSOBJECTS")
          vQuery.Append(" WHERE SYSOBJECTS.Name = '{0}'", parTabela)
        Else
          vQuery.Append("SELECT SYSCOLUMNS.Name")
          vQuery.Append("  FROM SYSOBJECTS")
          vQuery.Append(" INNER JOIN SYSCOLUMNS")
          vQuery.Append("    ON SYSOBJECTS.Id = SYSCOLUMNS.Id")
          vQuery.Append(" WHERE SYSOBJECTS.Name = '{0}'", parTabela)
          vQuery.Append("   AND SYSCOLUMNS.Name = '{0}'", parCampo)
        End If
        vQuery.Open("", -1)
        Return vQuery.HasRecords
      End Using

    Catch

      supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
      Return False

    End Try

  End Function

  ''' <summary>
  ''' Adds the column only when fugExisteCampo reports it absent, since AndAlso skips the ALTER
  ''' otherwise. Returns True when the column already existed or the ALTER succeeded.
  ''' </summary>
  Public Function fugAdicionaCampo(ByVal parTabela As String, ByVal parCampo As String, ByVal parTipoCampo As String) As Boolean

    Try

      If Not fugExisteCampo(parTabela, parCampo, Nothing) AndAlso Not supExecutaSQL("ALTER TABLE " & parTabela & " ADD " & parCampo & " " & parTipoCampo, 0, glbDataBaseODBC) Then
        Exit Function
      End If

      fugAdicionaCampo = True

    Catch ex As Exception

      supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

    End Try

  End Function

  ''' <summary>
  ''' Drops the column only when it exists. Returns True when it was already absent or the drop
  ''' succeeded, and False when the drop fails.
  ''' </summary>
  Public Function fugExcluiCampo(ByVal parTabela As String, ByVal parCampo As String) As Boolean

    Try

      If fugExisteCampo(parTabela, parCampo, Nothing) AndAlso Not supExecutaSQL("ALTER TABLE " & parTabela & " DROP COLUMN " & parCampo, 0, glbDataBaseODBC) Then
        Exit Function
      End If

      fugExcluiCampo = True

    Catch ex As Exception

      supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

    End Try

  End Function

End Module
