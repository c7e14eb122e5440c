' Writes export scripts one table at a time. CriaInsert reads each selected row of a table and
' turns it into an INSERT text line for a W-prefixed table. Each line is passed through Encode,
' written to locArquivo, and any binary column values are streamed into locArquivoBinario. When
' the current snpProcessoTabela row asks for it, rows are limited to those joined with Funcionario
' and filtered by funSQLSelecao. For each exported row, matching foreign-key entries from
' snpEstrangeira are grouped by referenced table and handed to GravaTemporaria, while
' CriaInsertEstrangeira writes lines for the rows of a table picked by a given clause.
Imports VBLibrary
Imports SULibrary

Partial Public Class frmExportaImporta
  Inherits frmBase

#Region " Geração dos Scripts "

  ''' <summary>
  ''' snpProcessoTabela must already sit on this table's settings row, since dsChave and inSeleciona
  ''' are read here without moving it. locContador restarts at zero for each table, but
  ''' locPosicaoBinario keeps growing across tables.
  ''' </summary>
  Private Sub CriaInsert(PTabela)
    Dim VezLocal As Short
    Dim locQuantidadeBlobs As Integer
    Dim locQuantidadeRestoBlob As Short
    Dim locTamanhoBlob As Integer
    Dim locTamanhoParte As Short
    Dim locBuffer As Object

    Dim Resposta As Short

    locContador = 0

    pnlAviso.Caption = PTabela
    VB6Methods.DoEvents6()
    
    ' The column list comes from a one-row query, so the INSERT names columns in the same order in
    ' which the later Select returns values.
    locComandoInsert = "INSERT INTO W" & PTabela & "("
    
    glbSQL = "Select top 1 * from " & PTabela

    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpWork) Then
      Exit Sub
    End If

    ' Commas go only between names, so columns a, b and c give "INSERT INTO WTab(a,b,c".
    For Y = 0 To snpWork.Fields.Count - 1
      If Y = snpWork.Fields.Count - 1 Then
        locComandoInsert = locComandoInsert & snpWork(Y).Name
      Else
        locComandoInsert = locComandoInsert & snpWork(Y).Name & ","
      End If
    Next
    snpWork.Close()

    locComandoInsert = locComandoInsert & ") VALUES ("

    locSelecao = ""
    '**rotina de selecao

    glbSQL = "Select top 1 * from Funcionario"

    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpWork) Then
      Exit Sub
    End If

    VB6Methods.DoEvents6()

    If glbRelatorioCancelado Then
      Exit Sub
    End If

    ' A Funcionario column becomes a join condition when its name appears anywhere inside dsChave,
    ' ignoring case. This is a substring test, so a short column name also matches inside a longer
    ' key name.
    For Y = 0 To snpWork.Fields.Count - 1
      If InStr(UCase(snpProcessoTabela("dsChave").Value), UCase(snpWork(Y).Name)) > 0 Then
        locSelecao = locSelecao & " and " & PTabela & "." & snpWork(Y).Name & " = Funcionario." & snpWork(Y).Name
      End If
    Next
    snpWork.Close()

    If snpProcessoTabela("inSeleciona").Value = False Then
      glbSQL = "Select " & PTabela & ".* from " & PTabela
    Else
      If locSelecao = "" Then
        glbSQL = "Select " & PTabela & ".* from " & PTabela
      Else
        ' Mid from position 5 drops the leading " and", so " and Dep.cdPessoa =
        ' Funcionario.cdPessoa" becomes " Where  Dep.cdPessoa = Funcionario.cdPessoa". The
        ' employee filter from funSQLSelecao is then appended.
        locSelecao = " Where " & Mid(locSelecao, 5)
        locSelecao = locSelecao & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
        ' When Funcionario itself is exported, it is not listed twice in the From clause, so its
        ' conditions compare the table's columns with themselves.
        If Not PTabela = "Funcionario" Then
          glbSQL = "Select " & PTabela & ".* from " & PTabela & ",Funcionario " & locSelecao
        Else
          glbSQL = "Select " & PTabela & ".* from " & PTabela & locSelecao
        End If
      End If
    End If

    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpInsert) Then
      Exit Sub
    End If

    locBuffer = ""

    ' Each row yields one encoded line in locArquivo. glbRelatorioCancelado is checked after
    ' DoEvents, so a cancel from the form stops the export between rows.
    Do While Not snpInsert.EOF
      locContador += 1
      pnlAviso.Caption = PTabela & " " & locContador & " de " & snpInsert.RecordCount
      VB6Methods.DoEvents6()

      If glbRelatorioCancelado Then
        Exit Sub
      End If

      glbSQL = locComandoInsert

      locClone = " "

      For Y = 0 To snpInsert.Fields.Count - 1
        ' cdPessoa is written between the markers %1@, %2@ and %3@, carrying the code and a clone
        ' code. For Pessoa the clone comes from the row's own cdClone column; for other tables
        ' ProcuraClone derives it from the code.
        If UCase(snpInsert(Y).Name) = "CDPESSOA" Then
          Select Case UCase(PTabela)
            Case "PESSOA"
              glbSQL = glbSQL & "%1@" & snpInsert("cdPessoa").Value & "%2@" & snpInsert("cdClone").Value & "%3@"
            Case Else
              glbSQL = glbSQL & "%1@" & snpInsert("cdPessoa").Value & "%2@" & ProcuraClone(snpInsert(Y).Value) & "%3@"
          End Select
        Else
          Select Case CInt(snpInsert(Y).Type)
            ' Codes in this group go through supConverteNumeroFormatoAmericano, with Null becoming
            ' 0. Codes 10 and 12 are double-quoted with inner quotes doubled, and Null becomes a
            ' single space.
            Case 1, 2, 3, 4, 5, 6, 7, 21
              glbSQL = glbSQL & supConverteNumeroFormatoAmericano(If(IsNull(snpInsert(Y).Value), 0, snpInsert(Y).Value))
            Case 10, 12
              glbSQL = glbSQL & Chr(34) & supDuplicaAspas(If(IsNull(snpInsert(Y).Value), " ", snpInsert(Y).Value)) & Chr(34)
            Case 11

              locTemArquivoBinario = True

              ' Binary values are not inlined: the line gets a %$Binario:offset/size$% marker
              ' pointing into locArquivoBinario. An empty value gets 0/0 and writes nothing to
              ' that file.
              If snpInsert.Fields(snpInsert(Y).Name).FieldSize = 0 Then
                glbSQL = glbSQL & "%$Binario:0/0$%"
              Else
                locTamanhoBlob = snpInsert.Fields(snpInsert(Y).Name).FieldSize
                glbSQL = glbSQL & "%$Binario:" & locPosicaoBinario & "/" & locTamanhoBlob & "$%"
                ' Advancing by the size makes the next marker, even one from a later table, point
                ' just past this value.
                locPosicaoBinario = locPosicaoBinario + locTamanhoBlob

                ' The value is copied in 2000-byte chunks plus a remainder. A 4500-byte value
                ' gives 2 full chunks and 500 left over, so VezLocal runs 0 to 2, reading 2000
                ' bytes at 0, 2000 at 2000 and 500 at 4000.
                locQuantidadeBlobs = locTamanhoBlob \ 2000
                locQuantidadeRestoBlob = locTamanhoBlob Mod 2000
                locTamanhoParte = 2000

                For VezLocal = 0 To locQuantidadeBlobs
                  If VezLocal = locQuantidadeBlobs Then
                    locTamanhoParte = locQuantidadeRestoBlob
                  End If
                  locBuffer = snpInsert.Fields(snpInsert(Y).Name).GetChunk(VezLocal * 2000.0, locTamanhoParte)
                  VB6FileMethods.FilePut6(locArquivoBinario, locBuffer, -1, Nothing)
                Next
              End If

            Case 8, 23 'Date e Time
              If IsNull(snpInsert(Y).Value) Then
                glbSQL = glbSQL & "NULL"
              Else
                ' Dates are written as #mm/dd/yyyy#, whatever the locale, and this format drops
                ' any time of day.
                glbSQL = glbSQL & "#" & VB6Methods.Format6(snpInsert(Y).Value, "mm/dd/yyyy", 0, 0) & "#"
              End If
          End Select
        End If
        If Not Y = snpInsert.Fields.Count - 1 Then
          glbSQL = glbSQL & ","
        End If
      Next

      glbSQL = glbSQL & ")"

      ' @Fim@ follows the closing parenthesis before encoding; lines from CriaInsertEstrangeira do
      ' not carry it.
      locBuffer = glbSQL & "@Fim@"
      Resposta = 0
      glbSQL = Encode(locBuffer, Resposta)
      VB6FileMethods.FilePrintLine6(locArquivo, glbSQL)

      ReDim ArrayCampos(0)

      ' snpEstrangeira is rewound for every exported row. ArrayCampos is reset to index 0, which
      ' stays unused, so collected entries start at 1.
      If snpEstrangeira.RecordCount > 0 Then
        snpEstrangeira.MoveFirst()
      End If

      Do While Not snpEstrangeira.EOF

        ' An entry is added for each foreign-key row whose nmCampo matches a column of this row.
        ' It holds the referenced table and column, the display column, the composite-key code,
        ' the source column and the formatted value.
        For Y = 0 To snpInsert.Fields.Count - 1
          If UCase(snpEstrangeira("nmCampo").Value) = UCase(snpInsert(Y).Name) Then
            ReDim Preserve ArrayCampos(VB6ArrayMethods.UBound6(ArrayCampos, 1) + 1)
            ArrayCampos(VB6ArrayMethods.UBound6(ArrayCampos, 1)).campo1 = snpEstrangeira("nmTabelaEstrangeira").Value
            ArrayCampos(VB6ArrayMethods.UBound6(ArrayCampos, 1)).campo2 = snpEstrangeira("nmCampoEstrangeira").Value
            ArrayCampos(VB6ArrayMethods.UBound6(ArrayCampos, 1)).campo4 = snpEstrangeira("nmCampoVisualiza").Value
            ArrayCampos(VB6ArrayMethods.UBound6(ArrayCampos, 1)).campo5 = snpEstrangeira("cdChaveComposta").Value
            ArrayCampos(VB6ArrayMethods.UBound6(ArrayCampos, 1)).campo6 = snpEstrangeira("nmCampo").Value
            Select Case CInt(snpInsert(Y).Type)
              Case 1, 2, 3, 4, 5, 6, 7, 21
                ArrayCampos(VB6ArrayMethods.UBound6(ArrayCampos, 1)).campo3 = supConverteNumeroFormatoAmericano(If(IsNull(snpInsert(Y).Value), 0, snpInsert(Y).Value))
              Case 10, 12
                ' A text value whose referenced column is cdCBOCargo is written as an unquoted
                ' number.
                If UCase(ArrayCampos(VB6ArrayMethods.UBound6(ArrayCampos, 1)).campo2) = "CDCBOCARGO" Then
                  ArrayCampos(VB6ArrayMethods.UBound6(ArrayCampos, 1)).campo3 = supConverteNumeroFormatoAmericano(If(IsNull(snpInsert(Y).Value), 0, snpInsert(Y).Value))
                Else
                  ArrayCampos(VB6ArrayMethods.UBound6(ArrayCampos, 1)).campo3 = Chr(34) & supDuplicaAspas(If(IsNull(snpInsert(Y).Value), " ", snpInsert(Y).Value)) & Chr(34)
                End If
              Case 8, 23 'Date e Time
                If IsNull(snpInsert(Y).Value) Then
                  ArrayCampos(VB6ArrayMethods.UBound6(ArrayCampos, 1)).campo3 = "NULL"
                Else
                  ArrayCampos(VB6ArrayMethods.UBound6(ArrayCampos, 1)).campo3 = "#" & VB6Methods.Format6(snpInsert(Y).Value, "mm/dd/yyyy", 0, 0) & "#"
                End If
            End Select
          End If
        Next

        snpEstrangeira.MoveNext()

      Loop

      ' Entry 1 seeds the first group. With no entries the upper bound stays 0, the loop below is
      ' skipped and GravaTemporaria is not called.
      If VB6ArrayMethods.UBound6(ArrayCampos, 1) > 0 Then
        locTabelaAnterior = ArrayCampos(1).campo1
        locChaveComposta = ArrayCampos(1).campo5
      Else
        locTabelaAnterior = ""
        locChaveComposta = ""
      End If

      locWhere = " Where "
      If VB6ArrayMethods.UBound6(ArrayCampos, 1) > 0 Then
        locCampo = ArrayCampos(1).campo2
        locCampoVisualiza = ArrayCampos(1).campo4
        locCampoOrigem = ArrayCampos(1).campo6
      End If
      For Y = 1 To VB6ArrayMethods.UBound6(ArrayCampos, 1)
        ' Only consecutive entries that share table and composite-key code are grouped, and a
        ' change flushes the previous group. Entries (A,k1,c1=1), (A,k1,c2=2) and (B,k2,c3=3) give
        ' " Where  c1 = 1 and c2 = 2" for A, then " Where  c3 = 3" for B. The field, display field
        ' and source column passed with a group are those of its first entry.
        If ArrayCampos(Y).campo1 <> locTabelaAnterior Or ArrayCampos(Y).campo5 <> locChaveComposta Then
          Call GravaTemporaria(PTabela, locCampoOrigem, locTabelaAnterior, locWhere, locCampo, locCampoVisualiza)
          locCampo = ArrayCampos(Y).campo2
          locCampoOrigem = ArrayCampos(Y).campo6
          locCampoVisualiza = ArrayCampos(Y).campo4
          locTabelaAnterior = ArrayCampos(Y).campo1
          locChaveComposta = ArrayCampos(Y).campo5
          locWhere = " Where "
        ElseIf Y > 1 Then
          locWhere = locWhere & " and"
        End If
        locWhere = locWhere & " " & ArrayCampos(Y).campo2 & " = " & ArrayCampos(Y).campo3
      Next
      ' The last group is flushed here, because the loop flushes only when a later entry differs.
      If Not locWhere = " Where " Then
        Call GravaTemporaria(PTabela, locCampoOrigem, locTabelaAnterior, locWhere, locCampo, locCampoVisualiza)
      End If
      snpInsert.MoveNext()
    Loop

    snpInsert.Close()
    Exit Sub

  End Sub

  Private Sub CriaInsertEstrangeira(PTabela, PWhere)
    Dim I As Short

    Dim locComando As String

    locComando = "INSERT INTO " & PTabela & "("

    glbSQL = "Select top 1 * from " & PTabela

    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then
      Exit Sub
    End If

    ' Column names are read from glbSnapShot after the one-row query above.
    For I = 0 To glbSnapShot.Fields.Count - 1
      If I = glbSnapShot.Fields.Count - 1 Then
        locComando = locComando & glbSnapShot(I).Name
      Else
        locComando = locComando & glbSnapShot(I).Name & ","
      End If
    Next
    glbSnapShot.Close()

    locComando = locComando & ") VALUES ("

    glbSQL = "Select * from " & PTabela & " " & PWhere

    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpWork) Then
      Exit Sub
    End If

    Do While Not snpWork.EOF
      glbSQL = locComando

      For I = 0 To snpWork.Fields.Count - 1
        ' Null numbers become 0, Null text becomes a single space and Null dates become NULL, as
        ' in CriaInsert. Values of any other type code add nothing but the separating comma.
        Select Case CInt(snpWork(I).Type)
          Case 1, 2, 3, 4, 5, 6, 7, 21
            glbSQL = glbSQL & supConverteNumeroFormatoAmericano(If(IsNull(snpWork(I).Value), 0, snpWork(I).Value))
          Case 10, 12
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(If(IsNull(snpWork(I).Value), " ", snpWork(I).Value)) & Chr(34)
          Case 8, 23 'Date e Time
            If IsNull(snpWork(I).Value) Then
              glbSQL = glbSQL & "NULL"
            Else
              glbSQL = glbSQL & "#" & VB6Methods.Format6(snpWork(I).Value, "mm/dd/yyyy", 0, 0) & "#"
            End If
        End Select
        If Not I = snpWork.Fields.Count - 1 Then
          glbSQL = glbSQL & ","
        End If
      Next

      glbSQL = glbSQL & ")"

      Dim locBuffer As String = glbSQL
      Dim Resposta As Short = 0
      glbSQL = Encode(locBuffer, Resposta)
      VB6FileMethods.FilePrintLine6(locArquivo, glbSQL)

      snpWork.MoveNext()
    Loop

    snpWork.Close()
    Exit Sub

  End Sub

#End Region

End Class
