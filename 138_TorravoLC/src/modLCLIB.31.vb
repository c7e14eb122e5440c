' Checks whether a resource-source field may be edited, and keeps database structure and seed data
' current. The edit check looks at the integration flag, the Audesp flag, the state (glbUF) and
' the process year. The other routines first query what already exists and only then insert rows
' or change tables, so running them again does not add duplicates. Every statement goes through
' supCreateRecordset on the shared global connection: sulABERTO opens a recordset to read, and
' sulEXECUCAO runs a command. Most failures show a message box, and the function then reports
' False.
Imports [AS].Comum
Imports Newtonsoft.Json
Imports SULibrary
Imports VBLibrary

Partial Public Module modLCLIB

  ''' <summary>
  ''' The checks run in a fixed order. Without integration (funIntegracaoCP(0) False) the field is
  ''' editable in any state. With it, an Audesp flag of -1 or the state MG blocks editing. A year of
  ''' 0 (the default) counts as 2013 or later. For example, SP with year 2012 skips the state list
  ''' and returns True, while SP with year 2013 returns False.
  ''' </summary>
  Function funPermiteAlterarCampoFonteRecurso(Optional ByVal pardtAnoProcesso As Short = 0) As Boolean
    Try
      If funIntegracaoCP(0) = False Then Return True
      If glbUsaAudesp = -1 Then Return False

      If glbUF.Value = "MG" Then Return False

      If pardtAnoProcesso = 0 OrElse pardtAnoProcesso >= 2013 Then
        If glbUF.Value = "RS" _
         Or glbUF.Value = "SC" _
         Or glbUF.Value = "PR" _
         Or glbUF.Value = "SP" _
         Or glbUF.Value = "RO" _
         Or glbUF.Value = "AP" Then Return False
      End If

      Return True

OnError_Renamed:
    Catch Excecao As Exception
      Call Global.[AS].Comum.modTrataErrosCompat.ExibeException(Nothing)
      ' An unexpected error still leaves the field editable once the exception has been shown.
      Return True
    End Try
  End Function

  'Função que faz o insert na ParametrosGerais da chave inUsaControleCronologicoNaModalidade
  Public Function funGravaParSequenciaModalidade() As Object
    Dim rstDados As VBLibrary.DAORecordset
    Dim intUsaSeq As Short
    Try

      ' Set first so that every early Exit Function, such as a failed query or insert, returns
      ' False.
      funGravaParSequenciaModalidade = False

      ' This only checks whether the key exists. An existing value is never overwritten, so a
      ' value the user set by hand survives later runs.
      If Not supCreateRecordset("SELECT dsValor FROM ParametrosGerais WHERE dsChave = 'inUsaControleCronologicoNaModalidade' ",
        0,
       glbDatabase, glbDataBaseODBC, TipoRecordset.sulABERTO, glbPlataforma, rstDados) Then Exit Function

      'Se a UF for PR, a opção é selecionada por default,
      'caso contrário, para qualquer outro estado, o default é Não.
      'O usuário pode estar alterando o valor depois, manualmente.
      If glbUF.Value = "PR" Then
        ' -1 is the Visual Basic True value, so it is stored as the text "-1". Any other state
        ' stores "0".
        intUsaSeq = -1
      Else
        intUsaSeq = 0
      End If

      If rstDados.EOF = True Then
        ' The number goes through supDuplicaAspas and is wrapped in double quotes before it is
        ' placed in the statement.
        If Not supCreateRecordset("INSERT INTO ParametrosGerais (dsChave, dsValor) VALUES ('inUsaControleCronologicoNaModalidade', """ & supDuplicaAspas(CStr(intUsaSeq)) & """)",
            0,
            glbDatabase, glbDataBaseODBC, TipoRecordset.sulEXECUCAO, glbPlataforma) Then Exit Function

      End If
      ' True is set before Close, so a failed insert has already left the function with False.
      funGravaParSequenciaModalidade = True
      rstDados.Close()

OnError_Renamed:
    Catch Terr As Exception
      supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Try
  End Function

  'Inclui os itens da tipolicitacaoTCE no TCE-SC
  Public Function funInclusaoTipoLicitacaoSC() As Boolean
    Dim rstDados As VBLibrary.DAORecordset
    Try
      funInclusaoTipoLicitacaoSC = False
      ' Every insert and the lookup use the same state code, so the query in the next step only
      ' sees SC rows.
      Dim intUF As Short = funRetornacdUF("SC")

      glbSQL = "SELECT * FROM TIPOLICITACAOTCE WHERE CDUF =  " & CStr(intUF)

      If Not supCreateRecordset(glbSQL,
                           0, glbDatabase, glbDataBaseODBC, TipoRecordset.sulABERTO, glbPlataforma, rstDados) Then Exit Function

      ' Seeding happens only when SC has no rows at all. Codes 1 to 5 and 99 are added with
      ' country 1. A state that has only some of these rows is left as it is.
      If rstDados.EOF Then

        glbSQL = " INSERT INTO TIPOLICITACAOTCE (CDPAIS, CDUF, CDTIPOLICITACAOTCE, DSTIPOLICITACAO) VALUES (1, " & CStr(intUF) & ", 1, 'Menor Preço') "
        If Not supCreateRecordset(glbSQL,
                           0, glbDatabase, glbDataBaseODBC, TipoRecordset.sulEXECUCAO, glbPlataforma) Then Exit Function

        glbSQL = " INSERT INTO TIPOLICITACAOTCE (CDPAIS, CDUF, CDTIPOLICITACAOTCE, DSTIPOLICITACAO) VALUES (1, " & CStr(intUF) & ", 2, 'Melhor Técnica' )"
        If Not supCreateRecordset(glbSQL,
                            0, glbDatabase, glbDataBaseODBC, TipoRecordset.sulEXECUCAO, glbPlataforma) Then Exit Function

        glbSQL = " INSERT INTO TIPOLICITACAOTCE (CDPAIS, CDUF, CDTIPOLICITACAOTCE, DSTIPOLICITACAO) VALUES (1, " & CStr(intUF) & ", 3, 'Técnica e Preço')"
        If Not supCreateRecordset(glbSQL,
                            0, glbDatabase, glbDataBaseODBC, TipoRecordset.sulEXECUCAO, glbPlataforma) Then Exit Function

        glbSQL = " INSERT INTO TIPOLICITACAOTCE (CDPAIS, CDUF, CDTIPOLICITACAOTCE, DSTIPOLICITACAO) VALUES (1, " & CStr(intUF) & ", 4, 'Maior Lance ou Oferta') "
        If Not supCreateRecordset(glbSQL,
                           0, glbDatabase, glbDataBaseODBC, TipoRecordset.sulEXECUCAO, glbPlataforma) Then Exit Function

        glbSQL = " INSERT INTO TIPOLICITACAOTCE (CDPAIS, CDUF, CDTIPOLICITACAOTCE, DSTIPOLICITACAO) VALUES (1, " & CStr(intUF) & ", 5, 'Maior Desconto') "
        If Not supCreateRecordset(glbSQL,
                           0, glbDatabase, glbDataBaseODBC, TipoRecordset.sulEXECUCAO, glbPlataforma) Then Exit Function

        glbSQL = " INSERT INTO TIPOLICITACAOTCE (CDPAIS, CDUF, CDTIPOLICITACAOTCE, DSTIPOLICITACAO) VALUES (1, " & CStr(intUF) & ", 99, 'Não se Aplica') "
        If Not supCreateRecordset(glbSQL,
                           0, glbDatabase, glbDataBaseODBC, TipoRecordset.sulEXECUCAO, glbPlataforma) Then Exit Function

        'Seleciona na tipolicitação os itens nulos
        glbSQL = "SELECT COUNT(*) QTDREGISTROS FROM TIPOLICITACAO WHERE (CDTIPOLICITACAOTCE IS NULL OR CDTIPOLICITACAOTCE = 0)"

        If Not supCreateRecordset(glbSQL,
                      0, glbDatabase, glbDataBaseODBC, TipoRecordset.sulABERTO, glbPlataforma, rstDados) Then Exit Function

        ' Rows whose TCE code is null or 0 are moved to 99, the 'Não se Aplica' row inserted just
        ' before. When the count is 0 the UPDATE is skipped.
        If rstDados("QTDREGISTROS").Value > 0 Then
          glbSQL = " UPDATE TIPOLICITACAO SET CDTIPOLICITACAOTCE = 99 WHERE  (CdTipoLicitacaoTCE = 0 OR CdTipoLicitacaoTCE IS NULL) "
          If Not supCreateRecordset(glbSQL,
                           0, glbDatabase, glbDataBaseODBC, TipoRecordset.sulEXECUCAO, glbPlataforma) Then Exit Function
        End If
        funInclusaoTipoLicitacaoSC = True
      Else
        ' When SC rows already exist the function succeeds without inserting anything and without
        ' the TIPOLICITACAO update.
        funInclusaoTipoLicitacaoSC = True
      End If

      ' This closes the count recordset when seeding ran, or the lookup recordset otherwise.
      rstDados.Close()
OnError_Renamed:
    Catch Terr As Exception
      funInclusaoTipoLicitacaoSC = False
      supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Try
  End Function


  'Inclui os itens da tipolicitacaoTCE no TCE-ES
  Public Function funInclusaoTipoLicitacaoES() As Boolean
    Dim rstDados As DAORecordset
    Try

      ' No False is assigned first, but an early Exit Function still returns the Boolean default,
      ' False.
      If Not supCreateRecordset("SELECT * FROM TipoLicitacaoTCE WHERE CDUF =  " & funRetornacdUF("ES"),
                           0, glbDatabase, glbDataBaseODBC, TipoRecordset.sulABERTO, glbPlataforma, rstDados) Then Exit Function

      ' The lookup is closed before the inserts here. ES gets only codes 1 to 4, with no 99 row
      ' and no TIPOLICITACAO correction.
      If rstDados.EOF Then
        rstDados.Close()

        If Not supCreateRecordset("INSERT INTO TipoLicitacaoTCE (cdPais, cdUf,cdTipoLicitacaoTCE, dsTipoLicitacao)  " &
                            "VALUES      (  1 " &
                            "             , " & funRetornacdUF("ES") &
                            "             , 1 " &
                            "             , 'Menor Preço' " &
                            "            )    ",
                           0, glbDatabase, glbDataBaseODBC, TipoRecordset.sulEXECUCAO, glbPlataforma) Then Exit Function

        If Not supCreateRecordset("INSERT INTO TipoLicitacaoTCE (cdPais, cdUf,cdTipoLicitacaoTCE, dsTipoLicitacao)  " &
                            "VALUES      (  1 " &
                            "             , " & funRetornacdUF("ES") &
                            "             , 2 " &
                            "             , 'Melhor Técnica' " &
                            "            )    ",
                           0, glbDatabase, glbDataBaseODBC, TipoRecordset.sulEXECUCAO, glbPlataforma) Then Exit Function

        If Not supCreateRecordset("INSERT INTO TipoLicitacaoTCE (cdPais, cdUf,cdTipoLicitacaoTCE, dsTipoLicitacao)  " &
                            "VALUES      (  1 " &
                            "             , " & funRetornacdUF("ES") &
                            "             , 3 " &
                            "             , 'Técnica e Preço' " &
                            "            )    ",
                           0, glbDatabase, glbDataBaseODBC, TipoRecordset.sulEXECUCAO, glbPlataforma) Then Exit Function

        If Not supCreateRecordset("INSERT INTO TipoLicitacaoTCE (cdPais, cdUf,cdTipoLicitacaoTCE, dsTipoLicitacao)  " &
                            "VALUES      (  1 " &
                            "             , " & funRetornacdUF("ES") &
                            "             , 4 " &
                            "             , 'Maior Lance ou Oferta' " &
                            "            )    ",
                           0, glbDatabase, glbDataBaseODBC, TipoRecordset.sulEXECUCAO, glbPlataforma) Then Exit Function

      End If

      ' Reached both after seeding and when ES rows already exist.
      funInclusaoTipoLicitacaoES = True
      Exit Function
OnError_Renamed:
    Catch Terr As Exception
      funInclusaoTipoLicitacaoES = False
      supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Try
  End Function

  'Inclui a tabela de relacionamentos de unidade gestora com o órgão TCE
  Public Function funInclusaoTabelaUGxORGAO() As Boolean
    Try
      ' An empty field name is used here to ask whether the table exists. A table that exists but
      ' lacks dtAnoOrgao is dropped, together with its rows, and then rebuilt by the next block.
      If fugExisteCampo("UNIDADEGESTORAxORGAO", "", Nothing) AndAlso fugExisteCampo("UNIDADEGESTORAxORGAO", "dtAnoOrgao", Nothing) = False Then

        If Not supCreateRecordset("DROP TABLE UNIDADEGESTORAxORGAO" _
                                , 0 _
                                , glbDatabase _
                                , glbDataBaseODBC _
                                , TipoRecordset.sulEXECUCAO _
                                , glbPlataforma) Then Exit Function

      End If


      ' The drop, then the create, then the ALTER must run in this order. That way a dropped table
      ' is recreated in the same run before the column check.
      If fugExisteCampo("UNIDADEGESTORAxORGAO", "", Nothing) = False Then
        ' The primary key covers all three columns, so one unit may link to many órgãos across
        ' many years. Only an exact repeated triple is rejected.
        If Not supCreateRecordset("CREATE TABLE UNIDADEGESTORAxORGAO ( " _
                              & "           cdUnidadeGestora INT NOT NULL " _
                              & "         , dtAnoOrgao REAL NOT NULL " _
                              & "         , cdOrgaoReduzido INT NOT NULL " _
                              & "         , CONSTRAINT UNIDADEGESTORAxORGAO_PK PRIMARY KEY (cdUnidadeGestora, dtAnoOrgao, cdOrgaoReduzido) " _
                              & " ) " _
                                , 0 _
                                , glbDatabase _
                                , glbDataBaseODBC _
                                , TipoRecordset.sulEXECUCAO _
                                , glbPlataforma) Then Exit Function

      End If

      ' The column is added separately, so tables created by older code get it too. DEFAULT 0
      ' fills existing rows so that NOT NULL holds.
      If fugExisteCampo("UNIDADEGESTORAxORGAO", "inPrestacaoContas", Nothing) = False Then
        If Not supCreateRecordset("ALTER TABLE UNIDADEGESTORAxORGAO " _
                                & "ADD inPrestacaoContas SMALLINT NOT NULL DEFAULT 0 " _
                                , 0 _
                                , glbDatabase _
                                , glbDataBaseODBC _
                                , TipoRecordset.sulEXECUCAO _
                                , glbPlataforma) Then Exit Function

      End If
      Return True
OnError_Renamed:
    Catch excecao As Exception
      funInclusaoTabelaUGxORGAO = False
      supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Try
  End Function

  Public Function funConsisteEstruturaSuspensaoContrato() As Boolean
    Dim sql As String = ""
    Try
      funConsisteEstruturaSuspensaoContrato = False

      If fugExisteCampo("CONTRATO_SUSPENSAO_ITEM", "NR_SEQUENCIA_INTEGRACAO", Nothing) = False Then
        ' sql starts empty, so += just yields this statement. DEFAULT -1 fills existing rows so
        ' that NOT NULL holds.
        sql += " ALTER TABLE CONTRATO_SUSPENSAO_ITEM ADD NR_SEQUENCIA_INTEGRACAO SMALLINT NOT NULL DEFAULT -1 "
        If Not supCreateRecordset(sql _
                              , 0 _
                              , glbDatabase _
                              , glbDataBaseODBC _
                              , TipoRecordset.sulEXECUCAO _
                              , glbPlataforma) Then Exit Function
      End If

      ' Reached when the column already existed or the ALTER succeeded. A failed ALTER exits with
      ' False.
      funConsisteEstruturaSuspensaoContrato = True

OnError_Renamed:
    Catch Terr As Exception
      ' The return value is not reset here, so it keeps whatever was set before the error,
      ' normally False.
      supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Try
  End Function

End Module
