' Imports VPD and VPA records, with the accounting accounts linked to them, from a zipped export
' package into the PPA exercise database. Each table's ".expdad" file is extracted into
' glfArquivoOrigem, loaded as XML into a clsContainerDB and walked record by record. Exported
' codes are resolved to local ids: the protocol identification gives the VPD/VPA id, the nature
' code gives the nature id, and the level code gives the account in the plan in force at the
' record's vigência. Existing rows with the same id and vigência are deleted before the file's
' rows are inserted. The main table must be imported before its "_Contas" table, because the
' account pass finds ids by protocol in the rows written by the first pass.
Imports GARMETIX.Financeira.Aplicacao.Integracao.Terceiros.SIAFI.Comuns
Imports Microsoft.VisualBasic.FileIO
Imports Torravo.CP.Xbrl.APP
Imports Torravo.CP.Xbrl.Importador
Imports SULibrary
Imports System.Windows.Forms
Imports ExportadorStimulsoft
Imports System.Data
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.REINF.Aplicacao
Imports GARMETIX.Financeira.REINF.Aplicacao.Usuario
Imports GARMETIX.Financeira.REINF.Dominio.Arquitetura
Imports GARMETIX.Financeira.REINF.Dominio.Aplicacao
Imports GARMETIX.Financeira.Aplicacao.Ambientes
Imports GARMETIX.Financeira.Utils.Enumeracoes
Imports GARMETIX.Financeira.Dominio.Core
Imports VBLibrary.VB6SpecialMethods

Partial Public Module modExportaDados

#Region "VPD"

  ''' <summary>
  ''' Imports PPAVPD and then PPAVPD_Contas. Lookups that find no match add a message to
  ''' parTabMsgErro and the import goes on. A query or command that fails ends the function with
  ''' False. parMascaraNivel is only used to correct the account level codes.
  ''' parAtualizaInformacoes, when given, receives a new progress maximum and label before each pass
  ''' and one increment per record.
  ''' </summary>
  Public Function funImportaVPD(ByVal glfArquivoZip As clsZIP, _
                                ByVal glfListaTabelas As SULibrary.clsContainer, _
                                ByVal glfArquivoOrigem As String, _
                                ByRef parTabMsgErro() As typMsgErroAtualiza, _
                                ByVal parMascaraNivel As String, _
                                Optional parAtualizaInformacoes As clsAtualizaInformacoes = Nothing) As Boolean

    Dim glfConteudo As clsContainerDB
    Dim glfConteudoROL As clsContainerDB = New clsContainerDB
    Dim glfDominio As RecordSetFinanceira = New RecordSetFinanceira
    Dim glfDependencia As Integer
    Dim glfIncremento As Integer
    Dim idVPD As Integer
    Dim idMaiorVPD As Integer
    Dim SQL As String
    Dim glfResultado As String = ""
    Dim glfProtocoloIdentificacaoPai As String = ""
    Dim idVPDSituacao As Integer
    Dim idNaturezaDespesa As Integer

    ' False until the very end, so every Exit Function below reports failure to the caller.
    funImportaVPD = False

    ' Captura o maior ID do cadastro para as VPD's existentes
    SQL = "Select COALESCE(MAX(idVPD),0) ultimoId from PPAVPD"

    ' COALESCE turns an empty table into 0, so the first new VPD gets id 1. If the maximum is 41
    ' and the file brings two unknown protocols, they get 42 and 43 in the order they are visited.
    glfDominio.setSQL(SQL, enuBancoFinanceira.PPAExercicio)

    If glfDominio.Exec() Then

      idMaiorVPD = glfDominio("ultimoId")

      ' The recordset is released after each query; every later query calls AutoNew6 on the
      ' variable before setSQL.
      glfDominio = Nothing

      ' Seleciona a dependência para importar segundo o pacote
      glfListaTabelas.Locate("nmTabela", "PPAVPD")

      ' The fields added after Inicializar give the loaded XML a place for the codes that the loop
      ' below reads to resolve local ids (nature code and parent protocol).
      glfConteudo = New clsContainerDB
      glfConteudo.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, glfListaTabelas.FieldByName("idDataBase").AsInteger, TipoParametro.enuInternoaAplicacao)
      glfConteudo.Data.AddField("Nivel", enuContainerDataType.enuDouble)
      glfConteudo.Data.AddField("cdNaturezaDespesa", enuContainerDataType.enuDouble)
      glfConteudo.Data.AddField("cdProtocoloIdentificacaoPai", enuContainerDataType.enuDouble)

      ' Extrai o arquivo com as informações geradas na exportação
      glfArquivoZip.Extrai(glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad")

      ' Carrega o conteúdo no container
      If glfConteudo.Data.LoadXML(glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad") Then

        ' Sorting by nature code fixes the order in which records are visited, and so the order in
        ' which new ids are handed out from idMaiorVPD.
        glfConteudo.Data.OrderBy("cdNaturezaDespesa")

        glfConteudo.Data.MoveFirst()

        ' The progress bar gets one increment per record in each pass, so its maximum is reset to
        ' the record count before every loop.
        If parAtualizaInformacoes Is Nothing = False Then
          parAtualizaInformacoes.subSetMaxProgressBarParcial(glfConteudo.Data.Count, "Atualizando VPD")
        End If

        While Not glfConteudo.Data.EOF

          ' A blank parent protocol (after Trim) falls back to the record's own protocol. For
          ' example, parent " " and own protocol "P1" look up "P1". Every vigência of one VPD
          ' therefore shares the id of its parent protocol.
          glfProtocoloIdentificacaoPai = If(Trim(glfConteudo("cdProtocoloIdentificacaoPai").AsString) = "", glfConteudo("cdProtocoloIdentificacao").AsString, glfConteudo("cdProtocoloIdentificacaoPai").AsString)

          ' Single quotes are doubled so that the code stays a valid SQL string literal.
          SQL = "SELECT idVPD, idSituacao FROM PPAVPD WHERE cdProtocoloIdentificacao = '" & Replace(glfProtocoloIdentificacaoPai, "'", "''") & "'"

          ' Nothing on an Integer is 0. The later If(idVPDSituacao = Nothing, ...) reads 0 as
          ' "nothing inherited", so an existing situation of 0 also leaves the file's value in
          ' place.
          idVPDSituacao = Nothing

          AutoNew6(glfDominio)

          glfDominio.setSQL(SQL, GARMETIX.Financeira.Dominio.enuBancoFinanceira.PPAExercicio)

          If glfDominio.Exec Then

            ' If no row has this protocol yet, the VPD is new and takes the next id after the
            ' highest one read at the start.
            If glfDominio.EOF = True Then
              idMaiorVPD = idMaiorVPD + 1
              idVPD = idMaiorVPD
            Else
              ' If the protocol already exists, its id is reused. The situation stored for the
              ' same id and this record's vigência, when there is one, replaces the file's
              ' situation.
              idVPD = glfDominio("idVPD")
              glfDominio = Nothing

              'Existe um protocolo de identificação pai,porém não de sua vigência no arquivo,sendo necessário,
              'herdar a situação.
              SQL = "SELECT idSituacao FROM PPAVPD WHERE idVPD = " & idVPD & " AND dtVigencia = " & glfConteudo.Data.FieldByName("dtVigencia").SQLDate

              AutoNew6(glfDominio)

              glfDominio.setSQL(SQL, enuBancoFinanceira.PPAExercicio)

              ' A failed situation query ends the import with False. Finding no row for this
              ' vigência is not an error; the file's situation is kept.
              If glfDominio.Exec = False Then
                Exit Function
              End If

              If glfDominio.EOF = False Then
                idVPDSituacao = glfDominio("idSituacao")
              End If
            End If

            glfDominio = Nothing

            ' When the code's length differs from the expense mask, the code is reformatted and
            ' written back into the record, so both the lookup below and the insert use the
            ' adjusted code.
            If Len(glbMascaraDespesa) <> Len(glfConteudo("cdNaturezaDespesa").AsString) Then
              glfConteudo("cdNaturezaDespesa").AsString = fugAjustaMascaraNaturezaDespesa(glfConteudo.Data.FieldByName("cdNaturezaDespesa").AsString)
            End If

            SQL = "SELECT idNaturezaDespesa FROM PPANaturezaDespesa WHERE cdNaturezaDespesa = '" & Replace(glfConteudo("cdNaturezaDespesa").AsString, "'", "''") & "'"


            AutoNew6(glfDominio)

            glfDominio.setSQL(SQL, GARMETIX.Financeira.Dominio.enuBancoFinanceira.PPAExercicio)

            ' The nature lookup must succeed as a query. An unknown code only adds a message; the
            ' record is still stored.
            If glfDominio.Exec Then

              If glfDominio.EOF = False Then
                idNaturezaDespesa = glfDominio("idNaturezaDespesa")
              Else
                glfMsg = "Natureza da Despesa " & glfConteudo("cdNaturezaDespesa").AsString & " não cadastrada."
                ' The last argument is 1 when glbExercicio is below the cut-off year and 2 from
                ' that year on. The activation message further down always passes 2.
                subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunVPD, parTabMsgErro, If(glbExercicio < 2016, 1, 2))
              End If

              glfDominio = Nothing

              'Persistindo na tabela PPAVPD
              glfConteudo.Data.FieldByName("idVPD").AsInteger = idVPD
              ' The resolved ids are written into the loaded record, so the bulk insert below
              ' stores local ids, not the exported ones.
              glfConteudo.Data.FieldByName("idNaturezaDespesa").AsInteger = idNaturezaDespesa
              ' The inherited situation wins only when it is non-zero; otherwise the situation
              ' read from the file stays.
              glfConteudo.Data.FieldByName("idSituacao").AsInteger = If(idVPDSituacao = Nothing, glfConteudo.Data.FieldByName("idSituacao").AsInteger, idVPDSituacao)

            Else
              Exit Function
            End If

          Else
            Exit Function
          End If

          If parAtualizaInformacoes Is Nothing = False Then
            parAtualizaInformacoes.subIncrementaProgressBarParcial()
          End If

          ' Carrega os dados no container de trabalho
          glfConteudo.Data.MoveNext()

        End While

        'LIMPA OS REGISTROS ASSOCIADOS A TABELA DE VIGÊNCIA,POIS TRATA-SE DE DADOS QUE SERÃO
        'IMPORTADOS DO ARQUIVO.
        glfConteudo.Data.MoveFirst()

        ' Second pass: each record's id and vigência is removed from PPAVPD, so importing the same
        ' package again replaces rows instead of adding duplicates.
        If parAtualizaInformacoes Is Nothing = False Then
          parAtualizaInformacoes.subSetMaxProgressBarParcial(glfConteudo.Data.Count, "Atualizando VPD - Vigência")
        End If

        While Not glfConteudo.Data.EOF

          'Limpa os registros relacionados a VPD ,selecionados pela tabela PPAVPD
          glbSQL = "DELETE FROM PPAVPD WHERE idVPD = " & glfConteudo("idVPD").AsInteger & " AND dtVigencia = " & glfConteudo("dtVigencia").SQLDate
          ' The DELETE goes through supCreateRecordset with the global glbSQL. Any failure ends
          ' the import with False before anything has been inserted.
          If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.enuInsert, glbPlataforma) Then
            Exit Function
          End If

          If parAtualizaInformacoes Is Nothing = False Then
            parAtualizaInformacoes.subIncrementaProgressBarParcial()
          End If

          glfConteudo.Data.MoveNext()

        End While

        'GRAVA AS VPD'S NO BANCO DE DADOS
        glfConteudoROL.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, glfListaTabelas.FieldByName("idDataBase").AsInteger, TipoParametro.enuInternoaAplicacao)
        ' The delete pass ran first, so a plain insert service is enough. LoadFromContainer copies
        ' the whole record set, and a single Executar writes every VPD.
        glfConteudoROL.Servico = enumContainerDBServico.enuInsert
        glfConteudoROL.Data.LoadFromContainer(glfConteudo.Data)
        ' If this insert fails, the deletes already made in the pass above stay in effect.
        If glfConteudoROL.Executar = False Then
          Exit Function
        End If

        'No data import se a VPD estiver com a situação diferente de ativa ,devido a importação da natureza da despesa que está ativa como em anos anteriores ale,
        'Não ativando a vpd ,pois o usuário não conseguirá desativar e nem alterar as carácteristicas e datas de vigência devido a importação anual atual da ale,
        'chamado nº 1566.

        glfConteudo.Data.MoveFirst()

        ' Third pass, over the rows now stored. A VPD still pending (situation 0) is set to active
        ' in the database whenever fugValidaDespesaVPD returns False. The reason it writes into
        ' glfResultado goes into the message list.
        While Not glfConteudo.Data.EOF

          'se a situação for 0-pendente e esteja sem lançamentos será ativada ,caso esteja com lançamentos permanece pendente.
          If glfConteudo.Data.FieldByName("idSituacao").AsInteger = 0 AndAlso fugValidaDespesaVPD(glfConteudo.Data.FieldByName("idVPD").AsInteger, glfConteudo.Data.FieldByName("dtVigencia").AsDate,
                                                                                                  glfConteudo.Data.FieldByName("idSituacao").AsInteger, glfConteudo.Data.FieldByName("idNaturezaDespesa").AsInteger, glfResultado) = False Then

            SQL = "UPDATE PPAVPD SET idSituacao = " & CStr(enuAtivo)
            SQL = SQL & " WHERE idVPD = " & glfConteudo.Data.FieldByName("idVPD").AsInteger
            ' This UPDATE formats the date with funSQLAjustaData_SQLSemConversao, while the DELETE
            ' above uses the field's SQLDate. Keep both matching dtVigencia as stored.
            SQL = SQL & "   AND dtVigencia = " & funSQLAjustaData_SQLSemConversao(glfConteudo.Data.FieldByName("dtVigencia").AsDate)

            ' A failed UPDATE ends the import with False. The VPD rows already inserted remain.
            If supExecutaSQL(SQL, TipoParametro.enuInternoaAplicacao, glbDataBasePAODBC) = False Then
              funImportaVPD = False
              Exit Function
            End If

            ' The message holds the VPD id and the reason from fugValidaDespesaVPD, and goes in
            ' with the fixed value 2.
            glfResultado = "VPD (desativada pelo sistema): " & glfConteudo.Data.FieldByName("idVPD").AsInteger & " - Motivo: " & glfResultado
            subAlimentaTabelaErro(glfResultado, enuFuncionalidade.enuFunVPD, parTabMsgErro, 2)

          End If

          ' Carrega os dados no container
          glfConteudo.Data.MoveNext()

        End While

      End If

      ' The account phase starts whether or not the PPAVPD file loaded. In either case its
      ' protocol lookups read the rows already in PPAVPD.
      glfListaTabelas.Locate("nmTabela", "PPAVPD_Contas")

      ' A new ROL container is needed because the previous one still holds the PPAVPD
      ' configuration. glfConteudo is re-initialized in place for the new table.
      glfConteudoROL = New clsContainerDB

      ' Re-initializing replaces the VPD layout. The level code and protocol fields are added so
      ' the loop can resolve the VPD and the account.
      glfConteudo.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, glfListaTabelas.FieldByName("idDataBase").AsInteger, TipoParametro.enuInternoaAplicacao)
      glfConteudo.Data.AddField("cdNivelContabil", enuContainerDataType.enuDouble)
      glfConteudo.Data.AddField("cdProtocoloIdentificacao", enuContainerDataType.enuDouble)

      ' glfMsg is cleared here, so only a missing account in this phase can block the insert
      ' below. Messages from the VPD phase are ignored for that decision.
      glfMsg = ""

      ' Extrai o arquivo com as informações geradas na exportação
      glfArquivoZip.Extrai(glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad")

      ' Carrega o conteúdo no container
      If glfConteudo.Data.LoadXML(glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad") Then

        ' Corrige a mascara para os valores padrões de importação
        subCorrigeMascaraNivel(glfConteudo, parMascaraNivel)

        'Posiciona no primeiro registro.
        glfConteudo.Data.MoveFirst()

        If parAtualizaInformacoes Is Nothing = False Then
          parAtualizaInformacoes.subSetMaxProgressBarParcial(glfConteudo.Data.Count, "Atualizando VPD - Contas")
        End If

        While Not glfConteudo.Data.EOF

          ' Accounts are matched on the record's own protocol, not a parent one, so a file
          ' protocol must equal one stored in PPAVPD.
          SQL = "SELECT idVPD FROM PPAVPD WHERE cdProtocoloIdentificacao = '" & Replace(glfConteudo("cdProtocoloIdentificacao").AsString, "'", "''") & "'"

          AutoNew6(glfDominio)

          glfDominio.setSQL(SQL, GARMETIX.Financeira.Dominio.enuBancoFinanceira.PPAExercicio)

          If glfDominio.Exec Then
            idVPD = glfDominio("idVPD")

            glfDominio = Nothing
            ' Reset for every record, so an account that cannot be found is stored as 0 rather
            ' than as the previous record's account.
            Dim cdContaContabil = 0
            ' The subquery takes the plan vigência with the latest dtreferencia that is not after
            ' the record's dtVigencia. With references R1 < R2 and a vigência after R2, R2's plan
            ' is searched. A vigência before R1 finds no plan, so no account is found.
            SQL = "         SELECT cdContaContabil "
            SQL += "  FROM PPAPlanoConta "
            SQL += " WHERE cdNivelContabil = '" & Replace(glfConteudo("cdNivelContabil").AsString, "'", "''") & "'"
            SQL += " AND idplanocontavigencia = (SELECT TOP 1 idplanocontavigencia "
            SQL += "                               FROM PPAPlanoContaVigencia"
            SQL += "                              WHERE dtreferencia <= " & funSQLAjustaData(glfConteudo("dtVigencia").AsDate) & " "
            SQL += "                           ORDER BY dtreferencia DESC)"

            AutoNew6(glfDominio)

            glfDominio.setSQL(SQL, GARMETIX.Financeira.Dominio.enuBancoFinanceira.PPAExercicio)
            If glfDominio.Exec Then

              If glfDominio.EOF = False Then
                cdContaContabil = glfDominio("cdContaContabil")
              Else
                glfMsg = "Conta Contábil " & glfConteudo("cdNivelContabil").AsString & " não cadastrada."
                ' A missing account always fills glfMsg. The severity argument depends on the same
                ' cut-off year used for natures.
                subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunVPD, parTabMsgErro, If(glbExercicio < 2016, 1, 2))
              End If

              glfDominio = Nothing

              'LIMPA OS REGISTROS ASSOCIADOS A TABELA ,POIS TRATA-SE DE DADOS QUE SERÃO
              'IMPORTADOS DO ARQUIVO.

              glbSQL = "DELETE FROM " & glfListaTabelas.FieldByName("nmTabela").AsString & " WHERE idVPD = " & idVPD & " AND dtVigencia = " & funSQLAjustaData(glfConteudo("dtVigencia").AsDate)
              If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.enuInsert, glbPlataforma) Then
                Exit Function
              End If

              ' The resolved id and account are stored in the loaded record, where the insert loop
              ' reads them.
              glfConteudo.Data.FieldByName("idVPD").AsInteger = idVPD
              glfConteudo.Data.FieldByName("cdContaContabil").AsInteger = cdContaContabil

            Else
              Exit Function
            End If

          Else
            Exit Function
          End If

          If parAtualizaInformacoes Is Nothing = False Then
            parAtualizaInformacoes.subIncrementaProgressBarParcial()
          End If

          ' Carrega os dados no container de trabalho
          glfConteudo.Data.MoveNext()

        End While

        'Repasse de instruçôes a serem realizadas quando o fluxo for alterado na procedure
        If glfMsg = "" Or glbExercicio >= 2016 Then

          'Posiciona no primeiro registro.
          glfConteudo.Data.MoveFirst()

          ' Reached only when no account was missing, or when glbExercicio is at or past the
          ' cut-off year. For earlier exercises, one missing account skips the insert of every
          ' account row, while the deletes above still stand.
          glfConteudoROL.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, glfListaTabelas.FieldByName("idDataBase").AsInteger, TipoParametro.enuInternoaAplicacao)
          ' The key idVPD, dtVigencia, cdContaContabil goes with the insert-only service. Rows are
          ' loaded and executed one at a time, so the first failing row ends the import with
          ' False.
          glfConteudoROL.CamposChave = "idVPD,dtVigencia,cdContaContabil"
          glfConteudoROL.Servico = enumContainerDBServico.enuSomenteInsert

          'Insere os registros
          While Not glfConteudo.Data.EOF

            glfConteudoROL.Data.LoadRecordFromContainer(glfConteudo.Data)

            If glfConteudoROL.Executar = False Then
              Exit Function
            End If
            glfConteudo.Data.MoveNext()

          End While


        End If

      End If

      ' True is set only here, after both phases, even when either file failed to load and its
      ' pass was skipped.
      funImportaVPD = True

      glfConteudo = Nothing

    Else
      Exit Function
    End If

  End Function


#End Region

#Region "VPA"

  ''' <summary>
  ''' Same two-phase import as funImportaVPD, for PPAVPA and PPAVPA_Contas, with these differences:
  ''' records are not sorted, and the situation, delete and insert happen per record in one pass. A
  ''' missing nature or account is reported only under narrower conditions, and the accounts are
  ''' inserted without any check on glfMsg. Failing queries or commands return False; lookups that
  ''' find nothing do not.
  ''' </summary>
  Public Function funImportaVPA(ByVal glfArquivoZip As clsZIP, _
                                ByVal glfListaTabelas As SULibrary.clsContainer, _
                                ByVal glfArquivoOrigem As String, _
                                ByRef parTabMsgErro() As typMsgErroAtualiza, _
                                ByVal parMascaraNivel As String, _
                                Optional parAtualizaInformacoes As clsAtualizaInformacoes = Nothing) As Boolean

    Dim glfConteudo As clsContainerDB
    Dim glfConteudoROL As clsContainerDB = New clsContainerDB
    Dim glfDominio As RecordSetFinanceira = New RecordSetFinanceira
    Dim glfDependencia As Integer
    Dim glfResultado As String = ""
    Dim glfIncremento As Integer
    Dim SQL As String
    Dim idVPA As Integer
    Dim idMaiorVPA As Integer
    Dim cdContaContabil As Integer
    Dim glfProtocoloIdentificacaoPai As String = ""
    Dim idVPASituacao As Short
    Dim idNaturezaReceita As Integer

    ' Stays False unless the end of both phases is reached.
    funImportaVPA = False

    ' Captura o maior ID do cadastro para as nivel
    SQL = "Select COALESCE(MAX(idVPA),0) ultimoId from PPAVPA"

    glfDominio.setSQL(SQL, GARMETIX.Financeira.Dominio.enuBancoFinanceira.PPAExercicio)

    If glfDominio.Exec Then

      ' Highest existing id, 0 for an empty table; new protocols get the following ids in the
      ' order the file lists them.
      idMaiorVPA = glfDominio("ultimoId")

      glfDominio = Nothing

      ' Seleciona a dependência para importar segundo o pacote
      glfListaTabelas.Locate("nmTabela", "PPAVPA")

      ' The added fields let the XML load carry the nature code and parent protocol used to
      ' resolve local ids.
      glfConteudo = New clsContainerDB
      glfConteudo.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, glfListaTabelas.FieldByName("idDataBase").AsInteger, TipoParametro.enuInternoaAplicacao)
      glfConteudo.Data.AddField("Nivel", enuContainerDataType.enuDouble)
      glfConteudo.Data.AddField("cdNaturezaReceita", enuContainerDataType.enuDouble)
      glfConteudo.Data.AddField("cdProtocoloIdentificacaoPai", enuContainerDataType.enuDouble)

      ' Extrai o arquivo com as informações geradas na exportação
      glfArquivoZip.Extrai(glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad")

      ' Carrega o conteúdo no container
      If glfConteudo.Data.LoadXML(glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad") Then

        ' Carrega os dados no container de trabalho
        glfConteudo.Data.MoveFirst()

        If parAtualizaInformacoes Is Nothing = False Then
          parAtualizaInformacoes.subSetMaxProgressBarParcial(glfConteudo.Data.Count, "Atualizando VPA")
        End If

        While Not glfConteudo.Data.EOF

          ' A blank parent protocol falls back to the record's own protocol, so all vigências of a
          ' VPA share the parent's id.
          glfProtocoloIdentificacaoPai = If(Trim(glfConteudo("cdProtocoloIdentificacaoPai").AsString) = "", glfConteudo("cdProtocoloIdentificacao").AsString, glfConteudo("cdProtocoloIdentificacaoPai").AsString)

          SQL = "SELECT idVPA FROM PPAVPA WHERE cdProtocoloIdentificacao = '" & Replace(glfProtocoloIdentificacaoPai, "'", "''") & "'"

          ' Set to 0 again right after a successful query. As a Short, Nothing and 0 are the same,
          ' so an inherited situation of 0 never replaces the file's value.
          idVPASituacao = Nothing

          AutoNew6(glfDominio)

          glfDominio.setSQL(SQL, GARMETIX.Financeira.Dominio.enuBancoFinanceira.PPAExercicio)
          If glfDominio.Exec Then
            idVPASituacao = 0
            ' An unknown protocol takes the next free id. A known one keeps its id and looks up
            ' the situation stored for this record's vigência.
            If glfDominio.EOF = True Then
              idMaiorVPA = idMaiorVPA + 1
              idVPA = idMaiorVPA
            Else
              idVPA = glfDominio("idVPA")

              glfDominio = Nothing

              'Existe um protocolo de identificação pai mas não da vigência no arquivo sendo necessário herdar a situação.
              SQL = "SELECT idSituacao FROM PPAVPA WHERE idVPA = " & idVPA & " AND dtVigencia = " & glfConteudo("dtVigencia").SQLDate

              AutoNew6(glfDominio)

              glfDominio.setSQL(SQL, GARMETIX.Financeira.Dominio.enuBancoFinanceira.PPAExercicio)

              ' A failed situation query ends the import; finding no row for the vigência keeps
              ' the file's situation.
              If glfDominio.Exec = False Then
                Exit Function
              End If

              If glfDominio.EOF = False Then
                idVPASituacao = glfDominio("idSituacao")
              End If
            End If

            glfDominio = Nothing

            ' A nature code whose length differs from the revenue mask is reformatted and written
            ' back before the lookup and the insert.
            If Len(glbMascaraReceita) <> Len(glfConteudo("cdNaturezaReceita").AsString) Then
              glfConteudo("cdNaturezaReceita").AsString = fugAjustaMascaraNaturezaReceita(glfConteudo.Data.FieldByName("cdNaturezaReceita").AsString)
            End If

            SQL = "SELECT idNaturezaReceita FROM PPANaturezaReceita WHERE cdNaturezaReceita = '" & Replace(glfConteudo("cdNaturezaReceita").AsString, "'", "''") & "'"

            AutoNew6(glfDominio)

            glfDominio.setSQL(SQL, GARMETIX.Financeira.Dominio.enuBancoFinanceira.PPAExercicio)

            If glfDominio.Exec Then

              ' An unknown revenue nature adds a message only when the institution is not a fund,
              ' the creating UG's accounting form is not modeloCamaraSTN, and the exercise is
              ' before the cut-off year. Otherwise it passes silently.
              If glfDominio.EOF = False Then
                idNaturezaReceita = glfDominio("idNaturezaReceita")
              Else
                'Somente filtra se UG não for fundo.
                If glbTipoInstituicao <> enuTipoInstituicao.TPFUNDO And funBuscaIdFormaContabilizacaoUG(glbCdUgCriacao) <> GARMETIX.Financeira.Dominio.enuTipoBaseDados.modeloCamaraSTN And glbExercicio < 2016 Then
                  glfMsg = "Natureza da Receita " & glfConteudo("cdNaturezaReceita").AsString & " não cadastrada."
                  subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunVPA, parTabMsgErro)
                End If
              End If

              glfDominio = Nothing

              'Persistindo na tabela PPAVPA
              glfConteudo.Data.FieldByName("idVPA").AsInteger = idVPA
              ' The resolved ids overwrite the exported ones in the loaded record. The situation
              ' is replaced only by a non-zero inherited value.
              glfConteudo.Data.FieldByName("idNaturezaReceita").AsInteger = idNaturezaReceita
              glfConteudo.Data.FieldByName("idSituacao").AsInteger = If(idVPASituacao = Nothing, glfConteudo.Data.FieldByName("idSituacao").AsInteger, idVPASituacao)

            Else
              Exit Function
            End If

          Else
            Exit Function
          End If

          If parAtualizaInformacoes Is Nothing = False Then
            parAtualizaInformacoes.subIncrementaProgressBarParcial()
          End If

          ' Carrega os dados no container de trabalho
          glfConteudo.Data.MoveNext()

        End While

        'Repasse de instruçôes a serem realizadas quando o fluxo for alterado na procedure
        glfConteudoROL.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, glfListaTabelas.FieldByName("idDataBase").AsInteger, TipoParametro.enuInternoaAplicacao)
        ' Unlike VPD, the ROL container here is filled and executed one record at a time inside
        ' the loop below.
        glfConteudoROL.Servico = enumContainerDBServico.enuInsert

        glfConteudo.Data.MoveFirst()

        If parAtualizaInformacoes Is Nothing = False Then
          parAtualizaInformacoes.subSetMaxProgressBarParcial(glfConteudo.Data.Count, "Atualizando VPA - Situação")
        End If

        While Not glfConteudo.Data.EOF

          ' Each record is copied into the ROL container first. The situation change below touches
          ' only that copy; glfConteudo keeps the file's situation.
          glfConteudoROL.Data.LoadRecordFromContainer(glfConteudo.Data)

          'No data import se a VPA estiver com a situação diferente de ativa ,devido a importação da natureza da receita que está ativa como em anos anteriores ale,
          'Não ativando a vpa ,pois o usuário não conseguirá desativar e nem alterar as carácteristicas e datas de vigência devido a importação anual atual da ale,
          'chamado nº 1566.
          If glfConteudoROL.Data.FieldByName("idSituacao").AsInteger = 0 AndAlso fugValidaReceitaVPA(glfConteudoROL.Data.FieldByName("idVPA").AsInteger,
                                                                                                       glfConteudoROL.Data.FieldByName("dtVigencia").AsDate,
                                                                                                       glfConteudoROL.Data.FieldByName("idSituacao").AsInteger,
                                                                                                       glfConteudoROL.Data.FieldByName("idNaturezaReceita").AsInteger, glfResultado) = False Then

            ' A pending VPA for which fugValidaReceitaVPA returns False is inserted directly as
            ' active. No UPDATE runs and no message is recorded.
            glfConteudoROL.Data.FieldByName("idSituacao").AsInteger = enuAtivo

          End If

          'LIMPA OS REGISTROS ASSOCIADOS A TABELA DE VIGÊNCIA ,POIS TRATA-SE DE DADOS QUE SERÃO
          'IMPORTADOS DO ARQUIVO.
          glbSQL = "DELETE FROM PPAVPA WHERE idVPA = " & glfConteudo("idVPA").AsInteger & " AND dtVigencia = " & glfConteudo("dtVigencia").SQLDate
          ' The old row for this id and vigência is deleted just before the insert of the same
          ' record. A failure in either step ends the import with False.
          If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.enuInsert, glbPlataforma) Then
            Exit Function
          End If

          If glfConteudoROL.Executar = False Then
            Exit Function
          End If

          If parAtualizaInformacoes Is Nothing = False Then
            parAtualizaInformacoes.subIncrementaProgressBarParcial()
          End If

          glfConteudo.Data.MoveNext()

        End While

      End If

      'FINALIZADO A INCLUSÃO VIA ROTINA DE EXPORTAÇÃO DE DADOS
      'Repasse de instruçôes a serem realizadas quando o fluxo for alterado na procedure
      'Foi criado uma condição para verificar o registro da tabela VPA,pois o que descaracteriza duplicidade
      'é o progressivo,código e vigência e nesta condição modo-v1.011, não permitiu atualização por chave primária.

      glfListaTabelas.Locate("nmTabela", "PPAVPA_Contas")

      ' A fresh ROL container for the account table; glfConteudo is re-initialized in place.
      glfConteudoROL = New clsContainerDB

      ' The added level code and protocol fields are what the loop reads to resolve the VPA id and
      ' the account.
      glfConteudo.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, glfListaTabelas.FieldByName("idDataBase").AsInteger, TipoParametro.enuInternoaAplicacao)
      glfConteudo.Data.AddField("cdNivelContabil", enuContainerDataType.enuDouble)
      glfConteudo.Data.AddField("cdProtocoloIdentificacao", enuContainerDataType.enuDouble)

      ' Extrai o arquivo com as informações geradas na exportação
      glfArquivoZip.Extrai(glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad")

      ' Carrega o conteúdo no container
      If glfConteudo.Data.LoadXML(glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad") Then

        ' Corrige a mascara para os valores padrões de importação
        subCorrigeMascaraNivel(glfConteudo, parMascaraNivel)

        'Posiciona no primeiro registro.
        glfConteudo.Data.MoveFirst()

        If parAtualizaInformacoes Is Nothing = False Then
          parAtualizaInformacoes.subSetMaxProgressBarParcial(glfConteudo.Data.Count, "Atualizando VPA - Contas")
        End If

        While Not glfConteudo.Data.EOF

          ' Accounts are linked by the record's own protocol against the PPAVPA rows written in
          ' the first phase.
          SQL = "SELECT idVPA FROM PPAVPA WHERE cdProtocoloIdentificacao = '" & Replace(glfConteudo("cdProtocoloIdentificacao").AsString, "'", "''") & "'"

          AutoNew6(glfDominio)

          glfDominio.setSQL(SQL, GARMETIX.Financeira.Dominio.enuBancoFinanceira.PPAExercicio)

          If glfDominio.Exec Then
            idVPA = glfDominio("idVPA")

            glfDominio = Nothing

            ' Reset per record, so an account that is not found is stored as 0.
            cdContaContabil = 0
            SQL = "         SELECT cdContaContabil "
            SQL += "  FROM PPAPlanoConta "
            SQL += " WHERE cdNivelContabil = '" & Replace(glfConteudo("cdNivelContabil").AsString, "'", "''") & "'"
            SQL += " AND idplanocontavigencia = (SELECT TOP 1 idplanocontavigencia "
            SQL += "                               FROM PPAPlanoContaVigencia"
            ' The plan searched is the one with the latest dtreferencia not after the record's
            ' dtVigencia. A vigência before every reference finds no account.
            SQL += "                               WHERE dtreferencia <= " & funSQLAjustaData(glfConteudo("dtVigencia").AsDate) & " "
            SQL += "                            ORDER BY dtreferencia DESC)"

            AutoNew6(glfDominio)

            glfDominio.setSQL(SQL, GARMETIX.Financeira.Dominio.enuBancoFinanceira.PPAExercicio)
            If glfDominio.Exec Then

              If glfDominio.EOF = False Then
                cdContaContabil = glfDominio("cdContaContabil")
              ElseIf glbExercicio < 2016 Then
                glfMsg = "Conta Contábil " & glfConteudo("cdNivelContabil").AsString & " não cadastrada."
                subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunVPA, parTabMsgErro)
              End If

              glfDominio = Nothing

              'LIMPA OS REGISTROS ASSOCIADOS A TABELA ,POIS TRATA-SE DE DADOS QUE SERÃO
              'IMPORTADOS DO ARQUIVO.
              glbSQL = "DELETE FROM " & glfListaTabelas.FieldByName("nmTabela").AsString & " WHERE idVPA = " & idVPA & " AND dtVigencia = " & funSQLAjustaData(glfConteudo("dtVigencia").AsDate)
              If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.enuInsert, glbPlataforma) Then
                Exit Function
              End If

              glfConteudo.Data.FieldByName("idVPA").AsInteger = idVPA
              glfConteudo.Data.FieldByName("cdContaContabil").AsInteger = cdContaContabil

            Else
              Exit Function
            End If

          Else
            Exit Function
          End If

          If parAtualizaInformacoes Is Nothing = False Then
            parAtualizaInformacoes.subIncrementaProgressBarParcial()
          End If

          ' Carrega os dados no container de trabalho
          glfConteudo.Data.MoveNext()

        End While

        'Repasse de instruçôes a serem realizadas quando o fluxo for alterado na procedure

        'Posiciona no primeiro registro.
        glfConteudo.Data.MoveFirst()

        ' The account rows are always inserted here, with no check on missing accounts. The key
        ' adds idDeducaoReceita to those used for VPD accounts.
        glfConteudoROL.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, glfListaTabelas.FieldByName("idDataBase").AsInteger, TipoParametro.enuInternoaAplicacao)
        glfConteudoROL.Servico = enumContainerDBServico.enuSomenteInsert
        glfConteudoROL.CamposChave = "idVPA,dtVigencia,idDeducaoReceita,cdContaContabil"

        'Insere o registro
        While Not glfConteudo.Data.EOF

          ' Rows are inserted one at a time; the first failure ends the import with False, leaving
          ' the rows already inserted.
          glfConteudoROL.Data.LoadRecordFromContainer(glfConteudo.Data)

          If glfConteudoROL.Executar = False Then
            Exit Function
          End If

          glfConteudo.Data.MoveNext()

        End While

      End If

      ' True only after both phases are reached, including when either file failed to load and its
      ' pass was skipped.
      funImportaVPA = True

      glfConteudo = Nothing

    Else
      Exit Function
    End If

  End Function
#End Region

#Region "FUNÇÕES GERAIS"
  ''' <summary>
  ''' Deletes the members of one group from the table chosen by parTipo: 1 accounts, 2 expense
  ''' natures, 3 revenue natures. This happens only when parinPadrao is "S"; any other flag returns
  ''' True without touching the database. The result is True only when the DELETE succeeds; if
  ''' supExecutaSQL fails, the function returns its default False.
  ''' </summary>
  Private Function funExcluiGruposPadrao(ByVal parinPadrao As String, ByVal paridGrupo As Integer, ByVal parTipo As Short) As Boolean
    Dim SQL As String

    If parinPadrao <> "S" Then
      funExcluiGruposPadrao = True
      Exit Function
    Else
      SQL = "DELETE FROM "
      ' The group id is appended after the WHERE clause chosen here, so the three tables share the
      ' same statement shape.
      Select Case parTipo
        Case 1
          SQL = SQL & "PPAPlanoContaGruposContas WHERE idPlanoContaGrupos = "
        Case 2
          SQL = SQL & "PPANaturezaDespesaGruposDesp WHERE idNaturezaDespesaGrupos = "
        Case 3
          SQL = SQL & "PPANaturezaReceitaGruposRec WHERE idNaturezaReceitaGrupos = "
      End Select
      SQL = SQL & paridGrupo
    End If
    If supExecutaSQL(SQL, 0, glbDataBasePAODBC) = True Then
      funExcluiGruposPadrao = True
      Exit Function
    End If
  End Function
#End Region

End Module
