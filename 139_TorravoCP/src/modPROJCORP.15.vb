' Reads an INI configuration file to set glbPlataforma and, for any platform other than 1, appends
' an [ODBC32] section copied from [ODBC] when the file has none. The lookup routines then build
' SQL text and open it read-only through supCreateRecordset. They use either the databases passed
' in or the global glbDataBasePA pair. They pass glbPlataforma along, which the INI routine sets
' whenever the file has a PLATAFORMA key. funBuscaDescricaoPadrao also leaves its joined result in
' the shared glbItemSelect.
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6Methods

Partial Module modPROJCORP

  '***********************************************************************************************************
  'Função     : funCriaSecaoODBC32
  'Parâmetros : Caminho Arquivo de configuração
  'Objetivo   : Cria a Secao ODBC32 no Arquivo Default
  '***********************************************************************************************************

  Public Function funCriaSecaoODBC32(ByVal parINI As String) As Boolean

    Dim varArquivo As String = ""
    Dim varTamanho As Short
    Dim varSecao As String
    Dim varChave As String
    Dim varRetorno As String = ""
    Dim varDSN As String = ""
    Dim varDatabase As String = ""
    Dim varUID As String = ""
    Dim varPWD As String = ""

    'Path do Arquivo de Configuração
    If InStr(parINI, "\") > 0 Then
      varArquivo = parINI
    Else
      varArquivo = VisualBasic6_Support.App6.Path & If(Right(VisualBasic6_Support.App6.Path, 1) = "\", "", "\") & parINI
    End If

    'Plataforma
    varRetorno = Space(128)
    varSecao = "DATABASE"
    varChave = "PLATAFORMA"
    varTamanho = GetPrivateProfileString(varSecao, varChave, "", varRetorno, 128, varArquivo)
    If varTamanho > 0 Then
      glbPlataforma = CInt(Left(varRetorno, varTamanho))

      ' Platform 1 never gets an [ODBC32] section. For other platforms, an existing ODBC32 DSN
      ' leaves the file untouched, so once written, the section is not appended again.
      If glbPlataforma <> 1 Then

        'NomeBancoODBC
        varRetorno = Space(128)
        varSecao = "ODBC32"
        varChave = "DSN"
        varTamanho = GetPrivateProfileString(varSecao, varChave, "", varRetorno, 128, varArquivo)
        If varTamanho = 0 Then

          'NomeBanco
          varRetorno = Space(128)
          varSecao = "ODBC"
          varChave = "DSN"
          varTamanho = GetPrivateProfileString(varSecao, varChave, "", varRetorno, 128, varArquivo)
          If varTamanho > 0 Then
            ' Each value is kept as a ready "KEY = value" line. A missing key leaves the string
            ' empty, which writes a blank line into the new section.
            varDSN = "DSN = " & Left(varRetorno, varTamanho)
          End If

          'Database
          varRetorno = Space(128)
          varSecao = "ODBC"
          varChave = "DATABASE"
          varTamanho = GetPrivateProfileString(varSecao, varChave, "", varRetorno, 128, varArquivo)
          If varTamanho > 0 Then
            varDatabase = "DATABASE = " & Left(varRetorno, varTamanho)
          End If

          'UID
          varRetorno = Space(128)
          varSecao = "ODBC"
          varChave = "UID"
          varTamanho = GetPrivateProfileString(varSecao, varChave, "", varRetorno, 128, varArquivo)
          If varTamanho > 0 Then
            varUID = "UID = " & Left(varRetorno, varTamanho)
          End If

          'PWD
          varRetorno = Space(128)
          varSecao = "ODBC"
          varChave = "PWD"
          varTamanho = GetPrivateProfileString(varSecao, varChave, "", varRetorno, 128, varArquivo)
          If varTamanho > 0 Then
            varPWD = "PWD = " & Left(varRetorno, varTamanho)
          End If

          'Cria as informações da Seção [ODBC32] no default
          Dim arquivo As Object = FreeFile6(0)
          FileOpen6(CInt(arquivo), varArquivo, OpenMode.Append, OpenAccess.Default, OpenShare.Default, -1)
          FilePrintLine6(CInt(arquivo), "")
          FilePrintLine6(CInt(arquivo), "[ODBC32]")
          FilePrintLine6(CInt(arquivo), varDSN)
          FilePrintLine6(CInt(arquivo), varDatabase)
          FilePrintLine6(CInt(arquivo), varUID)
          FilePrintLine6(CInt(arquivo), varPWD)
          FileClose6(CInt(arquivo))

        End If

      End If

    End If

    ' True is returned on every path that ends normally, whether or not anything was read or
    ' written.
    Return True

  End Function

  '***********************************************************************************************************
  'Função     : funBuscaDescricaoPadrao
  'Parâmetros : Banco, Tabela, Campo Pesquisa, Valor Pesquisado e Campo Retorno
  'Objetivo   : Busca Descrição de Campo Genérica.
  '***********************************************************************************************************
  Public Function funBuscaDescricaoPadrao(ByVal parDataBase As VBLibrary.DAODatabase, _
                                          ByVal parDatabaseODBC As VBLibrary.DAODatabase, _
                                          ByVal parnmTabela As String, ByRef parnmCampoPesquisa As String, _
                                          ByVal parvlCampoPesquisa As String, ByRef pardsCampoRetorno As String) As String

    Dim varsql As String = ""
    Dim varPosicao As Integer
    Dim varPosAux As Integer
    Dim varSelect As String = ""
    Const varVirgula As String = ", "

    ' Text containing SELECT, in any letter case, is run unchanged as the whole query. Otherwise
    ' the query is built from @-separated lists.
    If InStr(UCase(parnmTabela), "SELECT") > 0 Then
      'SQL Completa 
      varsql = parnmTabela

    Else
      'SELECT

      varsql = "SELECT "

      varSelect = pardsCampoRetorno

      ' Splits the return fields on "@" into a comma-separated column list, so "cdOrgao@dsOrgao"
      ' gives "SELECT cdOrgao, dsOrgao".
      Do While InStr(varSelect, "@") > 0
        varPosicao = InStr(varSelect, "@")

        If varsql <> "SELECT " Then
          varsql = varsql & varVirgula
        End If

        varsql = varsql & Left(varSelect, varPosicao - 1)

        varSelect = Right(varSelect, Len6(varSelect) - varPosicao)
      Loop

      If varsql <> "SELECT " Then
        varsql = varsql & varVirgula
      End If

      varsql = varsql & varSelect

      If InStr(UCase(parnmTabela), "SELECT") > 0 Then
        'SQL Completa 
        varsql = parnmTabela
      Else
        'Tabela 
        'e do Where

        varsql = varsql & " FROM " & parnmTabela & " WHERE "

        ' Pairs names in parnmCampoPesquisa with values in parvlCampoPesquisa by position, so both
        ' lists need the same number of "@" separators. Because parnmCampoPesquisa is ByRef, the
        ' caller's variable ends up holding only the last name.
        Do While InStr(parnmCampoPesquisa, "@") > 0

          varPosicao = InStr(parnmCampoPesquisa, "@")

          varPosAux = InStr(parvlCampoPesquisa, "@")

          glbItemSelect = Left(parnmCampoPesquisa, varPosicao - 1)
          varsql += glbItemSelect & " = "

          parnmCampoPesquisa = Right(parnmCampoPesquisa, Len6(parnmCampoPesquisa) - varPosicao)

          ' Numbers go in bare, dates as #MM/DD/YYYY# literals, and anything else in double quotes
          ' with embedded quotes doubled. Names "cdOrgao@dsNome" with values "5@Abc" give "cdOrgao
          ' = 5 AND dsNome = "Abc"", with the last pair added below.
          varsql = varsql & If(IsNumeric6(Left(parvlCampoPesquisa, varPosAux - 1)), Left(parvlCampoPesquisa, varPosAux - 1), If(IsDate6(Left(parvlCampoPesquisa, varPosAux - 1)), "#" & Format6(Left(parvlCampoPesquisa, varPosAux - 1), "MM/DD/YYYY", 0, 0) & "#", """" & supDuplicaAspas(Left(parvlCampoPesquisa, varPosAux - 1)) & """")) & " AND "

          parvlCampoPesquisa = Right(parvlCampoPesquisa, Len6(parvlCampoPesquisa) - varPosAux)

        Loop

        glbItemSelect = parnmCampoPesquisa

        If IsNumeric6(parvlCampoPesquisa) Then
          varsql = varsql & parnmCampoPesquisa & " = " & parvlCampoPesquisa
        ElseIf IsDate6(parvlCampoPesquisa) Then
          varsql = varsql & parnmCampoPesquisa & " = #" & Format6(parvlCampoPesquisa, "MM/DD/YYYY", 0, 0) & "#"
        Else
          varsql = varsql & parnmCampoPesquisa & " = """ & supDuplicaAspas(parvlCampoPesquisa) & """"
        End If

      End If

    End If

    ' glbItemSelect is cleared here and then rebuilt with the same text as the return value.
    glbItemSelect = ""

    Dim varTabela As VBLibrary.DAORecordset = Nothing

    If supCreateRecordset(varsql, 0, parDataBase, parDatabaseODBC, TipoRecordset.SOMENTE_LEITURA, glbPlataforma, varTabela) = True Then

      Dim varCampo As Object = Nothing

      ' With no matching row, or when the query cannot be opened, the function value is never
      ' assigned, so the caller gets Nothing.
      If Not varTabela.EOF Then

        ' Reads the fields in the same order as the column list and joins their trimmed values
        ' with "@". pardsCampoRetorno is ByRef and is consumed here, leaving only the last field
        ' name. When a full SELECT was passed, these names must still match its columns.
        Do While InStr(pardsCampoRetorno, "@") > 0

          varPosicao = InStr(pardsCampoRetorno, "@")

          funBuscaDescricaoPadrao = funBuscaDescricaoPadrao & Trim(varTabela.Fields.Item(Left(pardsCampoRetorno, varPosicao - 1)).Value) & "@"

          glbItemSelect &= Trim(varTabela.Fields.Item(Left(pardsCampoRetorno, varPosicao - 1)).Value) & "@"

          pardsCampoRetorno = Right(pardsCampoRetorno, Len6(pardsCampoRetorno) - varPosicao)

        Loop

        varCampo = varTabela.Fields.Item(pardsCampoRetorno).Value

        ' A Null in the last field becomes an empty string.
        funBuscaDescricaoPadrao = funBuscaDescricaoPadrao & If(IsNull(varCampo), "", Trim(varCampo))
        glbItemSelect += If(IsNull(varCampo), "", Trim(varCampo))

      End If

      varTabela.Close()

    End If

  End Function

  '**************************************************************************************************************
  ' Função     : funBuscaTipoRiscos()
  ' Parâmetros : Código Risco e Mensagem
  ' Objetivo   : Busca o tipo de risco do código passado
  '**************************************************************************************************************

  Public Function funBuscaTipoRiscos(ByVal parcdtiporisco As Integer, _
                                     ByVal parMensagem As Boolean) As String

    Dim varsql As String, vartabela As VBLibrary.DAORecordset = Nothing

    'Parâmetro de Pesquisa da tabela de tipo de risco
    varsql = "SELECT dstiporisco FROM ldotiporiscos WHERE " & _
             "CdTipoRisco = " & Val(parcdtiporisco)

    ' The result stays empty when the code has no row or the query cannot be opened. The warning
    ' appears only for a missing row, and only when parMensagem is True.
    funBuscaTipoRiscos = ""

    If supCreateRecordset(varsql, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.SOMENTE_LEITURA, glbPlataforma, vartabela) = True Then
      If vartabela.EOF Then
        If parMensagem Then
          supSMsgBox("M2622 - Tipo de risco não cadastrado!", 48)
        End If
        vartabela.Close()
      Else
        funBuscaTipoRiscos = vartabela("dsTipoRisco").Value

        vartabela.Close()
      End If
    End If

  End Function

  '*******************************************************************************************
  '*** Verifica a Vigência do Documento para buscar a Unidade Gestora da Classificação PPA/LDO
  '*******************************************************************************************
  Public Function funBuscaUnidadeGestoraPPA(ByVal parcdChavePrimaria As Integer, ByVal parnrVersao As Integer, _
                                            ByVal parExercicio As Integer, ByVal parCdOrgao As Short, ByVal parcdUnidade As Short, _
                                            ByVal parCdDepartamento As Short, _
                                            Optional ByRef parExisteRegistro As Boolean = False) As Short

    Dim varsql As String = "Select cdUnidadeGestora From PPAOrgaoUnidade "
    Dim varTabela As VBLibrary.DAORecordset = Nothing
    Dim varcdUnidadeGestora As Short

    varsql += " Where cdChavePrimaria = " & Val(parcdChavePrimaria)
    varsql += " And nrVersao = " & Val(parnrVersao)
    varsql += " And cdOrgao = " & Val(parCdOrgao)
    varsql += " And cdUnidade = " & Val(parcdUnidade)
    varsql += " And cdDepartamento = " & Val(parCdDepartamento)
    ' The year cap depends on the active module: LDO caps dtExercicio at parExercicio, PPA at
    ' glbDadosPPA.DataFinal, and with neither flag set every year matches. Sorting descending
    ' makes the first row the latest year within the cap, so rows with dtExercicio 5 and 8 and a
    ' cap of 6 return the unit stored for 5.
    If glbModuloLDO Then
      varsql += " And dtExercicio <= " & Val(parExercicio)
    ElseIf glbModuloPPA Then
      varsql += "  And dtExercicio <= " & glbDadosPPA.DataFinal
    End If
    varsql += " Order by dtExercicio desc"

    If supCreateRecordset(varsql, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.SOMENTE_LEITURA, glbPlataforma, varTabela) = True Then
      If Not varTabela.EOF Then
        ' With no row the result stays 0.
        varcdUnidadeGestora = varTabela("cdUnidadeGestora").Value
      End If
      ' parExisteRegistro reports whether a row was found. When the query cannot be opened, it is
      ' left unchanged and the function returns 0.
      If Not VBLibrary.VB6VariantMethods.IsMissing6(parExisteRegistro) Then
        parExisteRegistro = Not varTabela.EOF
      End If
      varTabela.Close()

      funBuscaUnidadeGestoraPPA = varcdUnidadeGestora
    End If

  End Function

  Public Function funAtualizaTransferenciasFinanceiras(ByVal parCdUG As Integer, _
                                                       ByVal parNrSequenciaSistemaTransferencia As Integer, _
                                                       ByVal parNrSequencia As Integer, _
                                                       ByVal parCdFonteRecurso As Integer, _
                                                       ByVal parcdAplicacao As Integer, _
                                                       ByVal pardtMovimento As Date, _
                                                       ByVal parCdTipoMovimento As Short, _
                                                       ByVal parDtMesTransferencia As Short, _
                                                       ByVal parcdOrgaoConcessor As Integer, _
                                                       ByVal parcdOrgaoRecebedor As Integer, _
                                                       ByVal parnrComplHistorico As Integer, _
                                                       ByVal parvlMovimento As Decimal, _
                                                       ByVal paridTipoTransferencia As Short, _
                                                       Optional ByVal parFuncaoAprovacaoOrcamento As Boolean = False) As Boolean

    funAtualizaTransferenciasFinanceiras = False

    funAtualizaTransferenciasFinanceiras = True

    Exit Function

  End Function

End Module
