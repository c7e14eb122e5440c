' Imports reference-based accounting records from exported `.expdad` files inside a zip into the
' PPA database, and prints the criticisms collected along the way. `funImportaReferencia` first
' loads the header table `PPAContabilizacaoReferencia`. It maps each incoming row to an existing
' id by protocol code, or to a new id above the current maximum. Then it deletes stored rows with
' the same id and vigência and inserts the loaded rows. It repeats this for each following table
' in the list whose name contains "Referencia", resolving nature and ledger-account codes to local
' ids. Problems are appended to `parTabMsgErro` through `subAlimentaTabelaErro`, and
' `subRelatorioErros` later prints that array grouped by functionality.
Option Strict Off
Option Explicit On
Imports GARMETIX.Financeira.Dados
Imports SULibrary
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Utils

Partial Public Module modExportaDados

    ''' <summary>
    ''' Returns `False` whenever any query, delete or insert fails, because the result is set to
    ''' `False` first and every `Exit Function` leaves it there. It returns `True` once the table
    ''' loop finishes, even if the header file fails to load. `glfListaTabelas` must contain the
    ''' header table, and the child tables must directly follow it.
    ''' </summary>
    Public Function funImportaReferencia(ByVal glfArquivoZip As clsZIP, ByVal glfListaTabelas As clsContainer, ByVal glfArquivoOrigem As String, ByRef parTabMsgErro() As typMsgErroAtualiza, ByVal parMascaraNivel As String, Optional ByVal parAtualizaInformacoes As clsAtualizaInformacoes = Nothing) As Boolean
        Dim glfSQL As String
        Dim glfContainer As New clsContainerDB
        Dim glfContainerItens As New clsContainerDB
        Dim glfRecordset As New RecordSetFinanceira
        Dim glfReferencia As Integer
        Dim glfMaxReferencia As Integer
        Dim glfSnapShotReceita As VBLibrary.DAORecordset

        Dim gllContas As String
        Dim glfRefConta As String

        gllContas = ""
        glfRefConta = ""

        funImportaReferencia = False

        ' `COALESCE` turns an empty table into 0, so the first id handed out below is then 1.
        glfSQL = "Select COALESCE(MAX(idContabilizacaoReferencia),0) ultimoId " & _
                 "from PPAContabilizacaoReferencia"
        glfRecordset.setSQL(glfSQL, DataBase.PPA)
        If (glfRecordset.Exec()) Then
            glfMaxReferencia = glfRecordset("ultimoId")
            glfRecordset = Nothing

            glfListaTabelas.Locate("nmTabela", "PPAContabilizacaoReferencia")
            ' The container takes its table name and database from the current row of the table
            ' list, so `Locate` above must have found the header table.
            glfContainer.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, glfListaTabelas.FieldByName("idDataBase").AsInteger, TipoParametro.tpSessao)

            ' Adds fields that are not set up by `Inicializar` before the file is loaded, so the
            ' loop below can read the parent protocol code from each row.
            glfContainer.Data.AddField("Nivel", enuContainerDataType.ctString)
            glfContainer.Data.AddField("cdProtocoloIdentificacaoPai", enuContainerDataType.ctString)
            ' Unpacks the zip entry named after the table into the origin folder. `LoadXML` then
            ' reads it from the same path.
            glfArquivoZip.Extrai(glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad")

            If glfContainer.Data.LoadXML(glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", False) Then

                glfContainer.Data.MoveFirst()

                If Not parAtualizaInformacoes Is Nothing Then
                    parAtualizaInformacoes.subSetMaxProgressBarParcial(glfContainer.Data.Count, "Atualizando Contabilização por Referência")
                End If

                Do While Not glfContainer.Data.EOF
                    ' Rows with a parent code are keyed by the parent, so they share the parent's
                    ' id. A row with parent "P" and own code "P.1" is looked up as "P", while a
                    ' row with a blank parent is looked up by its own code.
                    gllContas = If(Trim(glfContainer("cdProtocoloIdentificacaoPai").AsString) = "", glfContainer("cdProtocoloIdentificacao").AsString, glfContainer("cdProtocoloIdentificacaoPai").AsString)

                    ' Single quotes in the code are doubled so the value stays inside the SQL
                    ' string literal.
                    glfSQL = "SELECT idContabilizacaoReferencia FROM PPAContabilizacaoReferencia WHERE cdProtocoloIdentificacao = '" & Replace(gllContas, "'", "''") & "'"

                    glfRecordset = New RecordSetFinanceira
                    glfRecordset.setSQL(glfSQL, DataBase.PPA)
                    If (glfRecordset.Exec()) Then
                        If Not (glfRecordset.EOF) Then
                            glfReferencia = glfRecordset("idContabilizacaoReferencia")
                        Else
                            ' Each row whose key is not yet stored gets the next number: with a
                            ' maximum of 40, the first unknown row gets 41 and the next gets 42.
                            ' Nothing is inserted until after this loop, so the lookup only sees
                            ' rows stored before this call.
                            glfMaxReferencia = glfMaxReferencia + 1
                            glfReferencia = glfMaxReferencia
                        End If

                        glfRecordset = Nothing

                        glfContainer.Data.FieldByName("idContabilizacaoReferencia").AsInteger = glfReferencia

                    Else
                        ' A failed lookup aborts with `False` before anything is deleted or
                        ' inserted for this table.
                        Exit Function
                    End If


                    If Not parAtualizaInformacoes Is Nothing Then
                        parAtualizaInformacoes.subIncrementaProgressBarParcial()
                    End If

                    glfContainer.Data.MoveNext()
                Loop

                ' Second pass over the same rows, now that every row carries its final local id.
                glfContainer.Data.MoveFirst()

                If Not parAtualizaInformacoes Is Nothing Then
                    parAtualizaInformacoes.subSetMaxProgressBarParcial(glfContainer.Data.Count, "Atualizando Contabilização por Referência - Vigência")
                End If
                Do While Not glfContainer.Data.EOF

                    ' Removes stored rows with the same id and vigência so that the insert below
                    ' replaces them rather than adding a second copy. The date is formatted by the
                    ' field's `SQLDate` property.
                    glbSQL = "DELETE FROM PPAContabilizacaoReferencia WHERE idContabilizacaoReferencia = " & glfContainer("idContabilizacaoReferencia").AsInteger & " AND dtVigencia = " & glfContainer("dtVigencia").SQLDate
                    If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                        Exit Function
                    End If

                    If Not parAtualizaInformacoes Is Nothing Then
                        parAtualizaInformacoes.subIncrementaProgressBarParcial()
                    End If

                    glfContainer.Data.MoveNext()

                Loop

                ' A separate container is used for the insert and filled with a copy of the loaded
                ' rows, including the ids set above.
                glfContainerItens.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, glfListaTabelas.FieldByName("idDataBase").AsInteger, TipoParametro.tpSessao)

                glfContainerItens.Servico = enumContainerDBServico.enuInsert
                glfContainerItens.Data.LoadFromContainer(glfContainer.Data, "", False)

                If Not glfContainerItens.Executar Then
                    Exit Function
                End If
            End If

            glfListaTabelas.MoveNext()

            ' Walks the tables that follow the header in the list for as long as their names
            ' contain "Referencia". It stops at the first table whose name does not.
            Do While InStr(glfListaTabelas.FieldByName("nmTabela").AsString, "Referencia") <> 0
                ' A fresh insert container is created for each table, while `glfContainer` is
                ' reinitialised for the next table's schema.
                glfContainerItens = New clsContainerDB

                glfContainer.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, glfListaTabelas.FieldByName("idDataBase").AsInteger, TipoParametro.tpSessao)

                ' Adds the lookup-code fields before loading, so the file's codes can be read and
                ' resolved to local ids below.
                glfContainer.Data.AddField("cdProtocoloIdentificacao", enuContainerDataType.ctString)
                glfContainer.Data.AddField("cdNivelContabil", enuContainerDataType.ctString)
                glfContainer.Data.AddField("cdNaturezaReceitaDespesa", enuContainerDataType.ctString)
                glfArquivoZip.Extrai(glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad")

                If glfContainer.Data.LoadXML(glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", False) Then
                    ' Adjusts the level codes in the loaded rows using the caller's mask before
                    ' any of them are used in lookups.
                    Call subCorrigeMascaraNivel(glfContainer, parMascaraNivel, "(Missing Value)" & Chr(11) & Chr(12), "")

                    glfContainer.Data.MoveFirst()

                    If Not parAtualizaInformacoes Is Nothing Then
                        parAtualizaInformacoes.subSetMaxProgressBarParcial(glfContainer.Data.Count, "Atualizando Contabilização por Referência - Elementos / Itens / Contas")
                    End If

                    Do While Not glfContainer.Data.EOF

                        ' Cleared for each row so that a header that is not found leaves an empty
                        ' description for the account lookup further down.
                        glfRefConta = ""

                        ' The header pass above has already inserted any new headers, so newly
                        ' numbered references are found here by their own protocol code.
                        glfSQL = "SELECT idContabilizacaoReferencia, dsReferencia FROM PPAContabilizacaoReferencia WHERE cdProtocoloIdentificacao = '" & Replace(glfContainer("cdProtocoloIdentificacao").AsString, "'", "''") & "'"

                        glfRecordset = New RecordSetFinanceira
                        glfRecordset.setSQL(glfSQL, DataBase.PPA)
                        If (glfRecordset.Exec()) Then
                            If Not (glfRecordset.EOF) Then
                                glfReferencia = glfRecordset("idContabilizacaoReferencia")
                                glfRefConta = glfRecordset("dsReferencia")
                            Else
                                ' A missing header is logged only when the institution type is not
                                ' 2 and the UG's accounting form is not `EntidadeCompleta`.
                                ' Entries with error type 1 later make the report say that the
                                ' update could not be done.
                                If glbTipoInstituicao <> 2 And funBuscaIdFormaContabilizacaoUG(CInt(glbCdUgCriacao)) <> enuTipoBaseDados.EntidadeCompleta Then
                                    glfMsg = "Contabilização por Referência " & glfContainer("cdProtocoloIdentificacao").AsString & " não cadastrada."
                                    Call subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunReferencia, parTabMsgErro, 1)
                                End If
                            End If

                            glfRecordset = Nothing

                            ' Only the items table resolves nature codes. For it, `dsValor` is
                            ' overwritten with the local nature id.
                            If (glfListaTabelas.FieldByName("nmTabela").AsString = "PPAContabilizacaoReferenciaItens") Then

                                ' Element value 7 is resolved against expense natures, and 8 or 34
                                ' against revenue natures; other element values keep `dsValor` as
                                ' loaded.
                                If glfContainer("idElementoComum").AsInteger = 7 Then

                                    ' A code whose length differs from the expense mask is
                                    ' reformatted first, so the equality lookup can match the
                                    ' stored codes.
                                    If Len(glbMascaraDespesa) <> Len(glfContainer("cdNaturezaReceitaDespesa").AsString) Then
                                        glfContainer("cdNaturezaReceitaDespesa").AsString = fugAjustaMascaraNaturezaDespesa(glfContainer("cdNaturezaReceitaDespesa").AsString)
                                    End If
                                    glbSQL = "SELECT idNaturezaDespesa FROM PPANaturezaDespesa WHERE cdNaturezaDespesa = '" & Replace(glfContainer("cdNaturezaReceitaDespesa").AsString, "'", "''") & "'"
                                    ' Without a recordset argument, the result is read from the
                                    ' shared `glbSnapShot`, which is closed again after use.
                                    If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                                        Exit Function
                                    End If

                                    If Not glbSnapShot.EOF Then
                                        glfContainer.Data.FieldByName("dsValor").AsInteger = glbSnapShot("idNaturezaDespesa").Value
                                    Else
                                        ' A missing expense nature is reported only for exercises
                                        ' before 2016. Otherwise, and in later years, `dsValor`
                                        ' keeps its loaded value.
                                        If glbExercicio < 2016 Then
                                            glfMsg = "Natureza da Despesa " & glfContainer("cdNaturezaReceitaDespesa").AsString & " não cadastrada."
                                            Call subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunReferencia, parTabMsgErro, 1)
                                        End If
                                    End If

                                    glbSnapShot.Close()

                                ElseIf glfContainer("idElementoComum").AsInteger = 8 Or glfContainer("idElementoComum").AsInteger = 34 Then

                                    If Len(glbMascaraReceita) <> Len(glfContainer("cdNaturezaReceitaDespesa").AsString) Then
                                        glfContainer("cdNaturezaReceitaDespesa").AsString = fugAjustaMascaraNaturezaReceita(glfContainer("cdNaturezaReceitaDespesa").AsString)
                                    End If
                                    glbSQL = "SELECT idNaturezaReceita FROM PPANaturezaReceita WHERE cdNaturezaReceita = '" & Replace(glfContainer("cdNaturezaReceitaDespesa").AsString, "'", "''") & "'"
                                    ' The revenue lookup passes its own recordset and reads the
                                    ' result from it instead of from `glbSnapShot`.
                                    If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Dynaset, glbPlataforma, glfSnapShotReceita) Then
                                        Exit Function
                                    End If

                                    If Not glfSnapShotReceita.EOF Then
                                        glfContainer.Data.FieldByName("dsValor").AsInteger = glfSnapShotReceita("idNaturezaReceita").Value
                                    Else
                                        ' Unlike the expense branch, a missing revenue nature is
                                        ' reported only if the institution and UG test also holds,
                                        ' as well as the exercise being before 2016.
                                        If glbTipoInstituicao <> 2 And funBuscaIdFormaContabilizacaoUG(CInt(glbCdUgCriacao)) <> enuTipoBaseDados.EntidadeCompleta Then
                                            If glbExercicio < 2016 Then
                                                glfMsg = "Natureza da Receita " & glfContainer("cdNaturezaReceitaDespesa").AsString & " não cadastrada."
                                                Call subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunReferencia, parTabMsgErro, 1)
                                            End If
                                        End If
                                    End If

                                    glfSnapShotReceita.Close()

                                End If

                            End If

                            ' For the accounts table, the ledger account is resolved from the
                            ' level code within the chart-of-accounts vigência in force at the
                            ' row's date. That vigência is the latest one whose reference date is
                            ' not after `dtVigencia`.
                            If (glfListaTabelas.FieldByName("nmTabela").AsString = "PPAContabilizacaoReferenciaContas") Then

                                glfSQL = "         SELECT cdContaContabil "
                                glfSQL = glfSQL & "  FROM DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO "
                                glfSQL = glfSQL & " WHERE cdNivelContabil = '" & Replace(glfContainer("cdNivelContabil").AsString, "'", "''") & "'"
                                glfSQL = glfSQL & " AND idplanocontavigencia = (SELECT TOP 1 idplanocontavigencia "
                                ' The query runs against the `PLPessoa` connection, so the
                                ' vigência table is named with the configured prefix and the PPA
                                ' database name.
                                glfSQL = glfSQL & "                               FROM " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaVigencia"
                                glfSQL = glfSQL & "                               WHERE dtreferencia <= " & funSQLAjustaData(glfContainer("dtVigencia").AsDate) & " "
                                glfSQL = glfSQL & "                            ORDER BY dtreferencia DESC)"

                                glfRecordset = New RecordSetFinanceira
                                glfRecordset.setSQL(glfSQL, DataBase.PLPessoa)
                                If (glfRecordset.Exec()) Then
                                    If Not (glfRecordset.EOF) Then
                                        ' If no account is found, `cdContaContabil` keeps the
                                        ' value loaded from the file. That value is also what is
                                        ' passed to `funRetornaContaEspecifica` below.
                                        glfContainer.Data.FieldByName("cdContaContabil").AsInteger = glfRecordset("cdContaContabil")
                                    Else
                                        If glbExercicio < 2016 Then
                                            glfMsg = "Conta Contábil " & glfContainer("cdNivelContabil").AsString & " não cadastrada ou sem vigência para o exercício."
                                            Call subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunReferencia, parTabMsgErro, 1)
                                        End If
                                    End If

                                    glfRecordset = Nothing

                                    ' Verifica se existe uma amarração específica para o saldo contábil a incluir
                                    glfContainer("cdContaContabilEntidade").AsInteger = funRetornaContaEspecifica(glfReferencia, glfContainer("dtVigencia").AsDate, glfRefConta, glfContainer("idRegistro").AsInteger, glfContainer("cdContaContabil").AsInteger, parTabMsgErro)
                                Else
                                    ' A failed account query aborts with `False`. Tables already
                                    ' inserted earlier in this call are not undone here.
                                    Exit Function
                                End If

                            End If

                            ' Points every child row at the header id found in this database, not
                            ' at the id carried in the exported file.
                            glfContainer.Data.FieldByName("idContabilizacaoReferencia").AsInteger = glfReferencia

                            If Not parAtualizaInformacoes Is Nothing Then
                                parAtualizaInformacoes.subIncrementaProgressBarParcial()
                            End If

                            glfContainer.Data.MoveNext()
                        Else
                            ' A failed header lookup aborts with `False`. Nothing has been deleted
                            ' or inserted yet for this child table.
                            Exit Function
                        End If
                    Loop

                    glfContainer.Data.MoveFirst()

                    If Not parAtualizaInformacoes Is Nothing Then
                        parAtualizaInformacoes.subSetMaxProgressBarParcial(glfContainer.Data.Count, "Atualizando Contabilização por Referência - Vigência")
                    End If
                    Do While Not glfContainer.Data.EOF

                        ' Same replace-by-id-and-vigência step as for the header, now applied to
                        ' whichever child table is current. Here the date is formatted with
                        ' `funSQLAjustaData`.
                        glbSQL = "DELETE FROM " & glfListaTabelas.FieldByName("nmTabela").AsString & " WHERE idContabilizacaoReferencia = " & glfContainer.Data.FieldByName("idContabilizacaoReferencia").AsInteger & " AND dtVigencia = " & funSQLAjustaData(glfContainer("dtVigencia").AsDate)

                        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                            Exit Function
                        End If

                        If Not parAtualizaInformacoes Is Nothing Then
                            parAtualizaInformacoes.subIncrementaProgressBarParcial()
                        End If

                        glfContainer.Data.MoveNext()

                    Loop

                    glfContainerItens.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, glfListaTabelas.FieldByName("idDataBase").AsInteger, TipoParametro.tpSessao)

                    glfContainerItens.Servico = enumContainerDBServico.enuInsert
                    glfContainerItens.Data.LoadFromContainer(glfContainer.Data, "", False)

                    ' An insert failure returns `False`, leaving earlier tables and the deletes
                    ' just made for this table in place.
                    If Not glfContainerItens.Executar Then
                        Exit Function
                    End If
                End If

                glfListaTabelas.MoveNext()
            Loop

            ' The loop leaves the list on the first table that does not match. This step moves
            ' back so the cursor rests on the last reference table handled.
            glfListaTabelas.MovePrevious()

            ' This is the opposite of the test that suppresses missing-header messages. In this
            ' case, references linked to the listed element values are removed from all four
            ' tables.
            If glbTipoInstituicao = 2 And funBuscaIdFormaContabilizacaoUG(CInt(glbCdUgCriacao)) = enuTipoBaseDados.EntidadeCompleta Then
                ' The header, items and accounts are deleted before the element rows because their
                ' subqueries select ids from `PPAContabilizacaoReferenciaElemento`. Deleting the
                ' element rows first would leave nothing for those subqueries to match.
                glfSQL = "DELETE REF FROM PPAContabilizacaoReferencia AS REF"
                glfSQL = glfSQL & " WHERE REF.idContabilizacaoReferencia IN (SELECT idContabilizacaoReferencia"
                glfSQL = glfSQL & "         FROM PPAContabilizacaoReferenciaElemento"
                glfSQL = glfSQL & "         WHERE idElementoComum IN (3,8,14,15,16,17,34))"
                glfRecordset = New RecordSetFinanceira
                glfRecordset.ExecSQL(glfSQL, DataBase.PPA)

                glfSQL = "DELETE ITEM FROM PPAContabilizacaoReferenciaItens AS ITEM"
                glfSQL = glfSQL & " WHERE ITEM.idContabilizacaoReferencia IN (SELECT idContabilizacaoReferencia"
                glfSQL = glfSQL & "         FROM PPAContabilizacaoReferenciaElemento"
                glfSQL = glfSQL & "         WHERE idElementoComum IN (3,8,14,15,16,17,34))"
                glfRecordset.ExecSQL(glfSQL, DataBase.PPA)

                glfSQL = "DELETE CONTAS FROM PPAContabilizacaoReferenciaContas AS CONTAS"
                glfSQL = glfSQL & " WHERE CONTAS.idContabilizacaoReferencia IN (SELECT idContabilizacaoReferencia"
                glfSQL = glfSQL & "       FROM PPAContabilizacaoReferenciaElemento"
                glfSQL = glfSQL & "       WHERE idElementoComum IN (3,8,14,15,16,17,34) )"
                glfRecordset.ExecSQL(glfSQL, DataBase.PPA)

                glfSQL = "DELETE FROM PPAContabilizacaoReferenciaElemento WHERE idElementoComum IN (3,8,14,15,16,17,34) "
                glfRecordset.ExecSQL(glfSQL, DataBase.PPA)
            End If

            funImportaReferencia = True

            glfContainer = Nothing

        Else
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Prints the update criticism report, but only if `supInicializaRelatorio` succeeds. Entries
    ''' are read from index 1 upward, and index 0 serves as the "previous" entry for the first one.
    ''' The first group therefore gets no closing line only when entry 0 has functionality 0.
    ''' </summary>
    Public Sub subRelatorioErros(ByRef parTabMsgErro() As typMsgErroAtualiza)
        Dim parNmRel As String = "Atualização das Informações - Exercício de " & Year(glbDtMovimento)
        Dim i As Integer
        ' Section titles are indexed by the functionality's numeric value, since they are read as
        ' `glfMessage(inFuncionalidade)`. Only indices 1 to 10 and 15 to 18 are given a title.
        Dim glfMessage(18) As String
        Dim glfMsgWordWrap As String = ""
        Dim glfErroPlanoContasFonteRecurso As Boolean
        Dim glfErro As Boolean
        Dim glfSemErrosProcessamento As Boolean

        glfMessage(1) = " Críticas Relacionadas ao Plano de Contas "
        glfMessage(2) = " Críticas Relacionadas a Natureza da Receita "
        glfMessage(3) = " Críticas Relacionadas a Natureza da Despesa "
        glfMessage(4) = "  Críticas Relacionadas a Contabilização por Referência "
        glfMessage(5) = " Críticas Relacionadas ao LCP "
        glfMessage(6) = " Críticas Relacionadas ao CLP "
        glfMessage(7) = " Críticas Relacionadas ao Editor de Regras "
        glfMessage(8) = " Críticas Relacionadas a Conta Corrente "
        glfMessage(9) = " Críticas Relacionadas ao VPD "
        glfMessage(10) = " Críticas Relacionadas ao VPA "
        glfMessage(15) = " Críticas Relacionadas a Implantação de Saldo "
        glfMessage(16) = " Críticas Relacionadas ao Encerramento do Exercício "
        glfMessage(17) = " Críticas Relacionadas a Níveis de Saldos Idênticos "
        glfMessage(18) = " Críticas Relacionadas a Relacionamento de Níveis Contábeis "

        If supInicializaRelatorio(296, "<@ " & glbnmEstado & "@>" & "<@ " & parNmRel & "@>" & "<@ " & glbnmPrefeitura & "@>" & "<1/6>", Nothing) Then
            ' First pass: checks whether any chart-of-accounts funding-source entries exist,
            ' because they get their own section before the criticisms.
            For i = 1 To UBound(parTabMsgErro)
                If parTabMsgErro(i).inFuncionalidade = enuFuncionalidade.enuFunPlanoContasFonteRecurso Then
                    glfErroPlanoContasFonteRecurso = True
                End If
            Next

            glfSemErrosProcessamento = True
            ' Second pass: `glfErro` becomes `True` if any entry belongs to one of the listed
            ' functionalities. `glfSemErrosProcessamento` turns `False` as soon as one of those
            ' entries has error type 1, which decides the wording printed below.
            For i = 1 To UBound(parTabMsgErro)
                If parTabMsgErro(i).inFuncionalidade = enuFuncionalidade.enuFunPlanoContas Or parTabMsgErro(i).inFuncionalidade = enuFuncionalidade.enuFunNaturezaReceita Or parTabMsgErro(i).inFuncionalidade = enuFuncionalidade.enuFunNaturezaDespesa Or parTabMsgErro(i).inFuncionalidade = enuFuncionalidade.enuFunReferencia Or parTabMsgErro(i).inFuncionalidade = enuFuncionalidade.enuFunLCP _
                        Or parTabMsgErro(i).inFuncionalidade = enuFuncionalidade.enuFunCLP Or parTabMsgErro(i).inFuncionalidade = enuFuncionalidade.enuFunRegra Or parTabMsgErro(i).inFuncionalidade = enuFuncionalidade.enuFunCC Or parTabMsgErro(i).inFuncionalidade = enuFuncionalidade.enuFunVPD Or parTabMsgErro(i).inFuncionalidade = enuFuncionalidade.enuFunVPA _
                        Or parTabMsgErro(i).inFuncionalidade = enuFuncionalidade.enuFunImplantacaoSaldo Or parTabMsgErro(i).inFuncionalidade = enuFuncionalidade.enuFunEncerramentoExercicio Or parTabMsgErro(i).inFuncionalidade = enuFuncionalidade.enuFunNiveisSaldosIdenticos Or parTabMsgErro(i).inFuncionalidade = enuFuncionalidade.enuFunNiveisContasContabeisRelac _
                        Or parTabMsgErro(i).inFuncionalidade = enuFuncionalidade.enuFunRelacionamentoNaturezasReceitas Then
                    glfErro = True
                    If parTabMsgErro(i).idTipoErro = 1 Then
                        glfSemErrosProcessamento = False
                    End If
                End If
            Next

            ' Funding-source entries are printed as they are, one line each, under a fixed column
            ' heading.
            If glfErroPlanoContasFonteRecurso Then
                supImprimeLinha("", "")

                supImprimeLinha(" Contas Contábeis que foram incluídas e possuem Grupo Plano de Contas - Fonte de Recurso, ", "")
                supImprimeLinha(" favor realizar a manutenção no Cadastro do Plano de Contas se necessário.", "")

                supImprimeLinha("", "")

                supImprimeLinha("Cód." & Space(3) & "Nível Contábil" & Space(15) & "Descrição da Conta" & Space(10) & "Fonte de Recurso" & Space(5) & "Data de Inclusão", "")
                supImprimeLinha("", "")

                For i = 1 To UBound(parTabMsgErro)
                    If parTabMsgErro(i).inFuncionalidade = enuFuncionalidade.enuFunPlanoContasFonteRecurso Then
                        supImprimeLinha(parTabMsgErro(i).dsMsgErro, "")
                    End If
                Next
            End If
            If glfErro Then
                supImprimeLinha("", "")
                ' With only non-type-1 entries, the report says the update went through with some
                ' situations ignored; otherwise it says the update could not be done.
                If glfSemErrosProcessamento Then
                    supImprimeLinha("Foi realizada a Atualização dos registros desconsiderando determinadas situações, favor verificar as críticas elencadas abaixo:", "")
                Else
                    supImprimeLinha("Não foi possível realizar a Atualização dos registros, favor efetuar a correção das críticas elencadas abaixo:", "")
                End If
                For i = 1 To UBound(parTabMsgErro)

                    ' A section heading is printed whenever the functionality changes from the
                    ' previous entry. Entries of one functionality must therefore be contiguous,
                    ' or their section appears more than once.
                    If parTabMsgErro(i).inFuncionalidade <> enuFuncionalidade.enuFunPlanoContasFonteRecurso Then
                        If parTabMsgErro(i).inFuncionalidade <> parTabMsgErro(i - 1).inFuncionalidade Then
                            If parTabMsgErro(i - 1).inFuncionalidade <> 0 Then
                                ' A closing rule is built as 20 dashes, the title and 100 dashes,
                                ' then cut to 132 characters to match the report width.
                                supImprimeLinha(Left(StrDup(20, "-") & " Fim das" & glfMessage(parTabMsgErro(i - 1).inFuncionalidade) & StrDup(100, "-"), 132), "")
                            End If
                            supImprimeLinha("", "")
                            supImprimeLinha(Left(StrDup(20, "-") & glfMessage(parTabMsgErro(i).inFuncionalidade) & StrDup(100, "-"), 132), "")
                        End If
                        ' Line breaks inside a message become " - " and triple spaces are removed
                        ' before the text is wrapped at 132 columns.
                        glfMsgWordWrap = Replace(parTabMsgErro(i).dsMsgErro, Chr(13) & Chr(10), " - ")
                        glfMsgWordWrap = Replace(glfMsgWordWrap, "   ", "")
                        supWordWrapString(glfMsgWordWrap, 132, 1, True)

                        ' Detail rows from the module-level `glfDadosCritica` set are printed
                        ' under an entry when both its functionality and its sequence number
                        ' match. Each one is placed into a blank 132-character line at the given
                        ' width and offset.
                        If Not glfDadosCritica Is Nothing Then
                            glfDadosCritica.MoveFirst()
                            Do While Not glfDadosCritica.EOF
                                If glfDadosCritica.FieldByName("inFuncionalidade").AsInteger = parTabMsgErro(i).inFuncionalidade And glfDadosCritica.FieldByName("nrSequenciaErro").AsInteger = parTabMsgErro(i).nrSequenciaErro Then
                                    glfMsgWordWrap = StrDup(132, " ")
                                    supMontaLinha(glfMsgWordWrap, glfDadosCritica.FieldByName("DescricaoCritica").AsString, 126, "E", 6)
                                    supWordWrapString(glfMsgWordWrap, 132, 1, True)
                                End If
                                glfDadosCritica.MoveNext()
                            Loop
                        End If
                    End If
                Next
                ' After the `For` loop, `i` is one past the upper bound, so `i - 1` is the last
                ' entry; this closes the final section unless that entry is a funding-source one.
                If parTabMsgErro(i - 1).inFuncionalidade <> enuFuncionalidade.enuFunPlanoContasFonteRecurso Then
                    supImprimeLinha(Left(StrDup(20, "-") & " Fim das" & glfMessage(parTabMsgErro(i - 1).inFuncionalidade) & StrDup(100, "-"), 132), "")
                End If
            End If

            Call ImprimeRodapeRelatorioRel()

            supFinalizaRelatorio(Nothing)

            ' The detail set is cleared once printed, so a later report starts without this run's
            ' details.
            glfDadosCritica = Nothing
        End If
    End Sub

End Module
