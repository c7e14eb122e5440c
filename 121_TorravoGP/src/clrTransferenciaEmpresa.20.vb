' Copies one employee, and the person records behind them, from the source company database to the
' destination company database, one table at a time. GravaTabelasParte1 first settles which
' destination cdPessoa the person will use: it reuses a matching person or allocates
' MAX(CdPessoa)+1. Each table is then copied with SELECT INTO into the work table glfNomeWork,
' where keys and mapped codes are rewritten and a row count is reported. When OptAtualizar is on,
' the matching destination rows are deleted and the staged rows are inserted. Class fields carry
' codes between sections, and every checked failure ends at finalTabela.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrTransferenciaEmpresa
    Inherits SUControlador

    ''' <summary>
    ''' snpFuncionario supplies the source cdPessoa used by every person-level query.
    ''' snpFuncionarioFilial supplies the name, parents' names, birth date and cdClone that are
    ''' matched against the destination, and, when glfCdMatriculaInicial is 0, the default
    ''' destination cdPessoa. The method reads glfNomeWork, glfCdMatricula, glfSqContrato,
    ''' glfMatriculaNova and glfSqContratoDestino but never sets them, so the caller must set them
    ''' before calling.
    ''' </summary>
    Private Sub GravaTabelasParte1(snpFuncionarioFilial As DAORecordset, snpFuncionario As DAORecordset)
        Dim snpPessoa As DAORecordset
        ' snpFoto is used only to read back the staged copy of a dependent's Pessoa row. The Foto
        ' section further down reads through snpPessoa instead.
        Dim snpFoto As DAORecordset
        Dim snpBuscaPessoa As DAORecordset
        Dim snpDependente As DAORecordset
        Dim snpBuscaDependente As DAORecordset
        Dim gsSQL As String

        ' Resets the per-run state. No occurrence is recorded yet, and the person counts as new
        ' until a match in the destination clears glfInNovaPessoa.
        glfIdTeveOcorrencia = 0
        glfInNovaPessoa = True
        ' Index 0 stays unused. Each code read below grows the array by one and is written at the
        ' new upper bound, so the first code lands at index 1.
        ReDim glfCdPessoaDependente(0)
        'Ocorrencia dependente se esta cadastrada
        gsSQL = "SELECT cdPessoaDependente" & vbNewLine & _
                "FROM dependente" & vbNewLine & _
                "WHERE CdPessoa = " & snpFuncionario("cdPessoa").Value

        ' No output recordset is passed, so the rows are read back through glbSnapShot. The return
        ' value is not checked, so a failing query here does not abort the run.
        supCreateRecordset(gsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_snapShot, glbPlataforma)
        While (Not glbSnapShot.EOF)

            ReDim Preserve glfCdPessoaDependente(VB6ArrayMethods.UBound6(glfCdPessoaDependente, 1) + 1)
            ' A null CdPessoaDependente is stored as 0. For example, two dependents with codes 501
            ' and null leave the array as {0, 501, 0}, where the leading 0 is the unused slot.
            glfCdPessoaDependente(VB6ArrayMethods.UBound6(glfCdPessoaDependente, 1)) = If(IsNull(glbSnapShot("CdPessoaDependente").Value) = True, 0, glbSnapShot("CdPessoaDependente").Value)

            glbSnapShot.MoveNext()
        End While

        ' glfNrProcedimento holds the number of the stage in progress. finalTabela does not change
        ' it, so after an abort it still holds the last stage reached.
        glfNrProcedimento = 1

        gsSQL = "DROP TABLE " & glfNomeWork
        ' The work table is dropped before every SELECT INTO, because SELECT INTO creates its
        ' target table and fails when that table already exists. The DROP's result is ignored, so
        ' a table that is not there does not stop the run.
        supCreateRecordset(gsSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma)

        glfNrProcedimento = 2

        gsSQL = "SELECT TOP 1 *" & vbNewLine & _
              "FROM Pessoa" & vbNewLine & _
              "WHERE CdPessoa = " & snpFuncionario("cdPessoa").Value
        ' snpPessoa now holds the source Pessoa row. Whether it is empty decides which branch
        ' below resolves the destination code.
        If Not supCreateRecordset(gsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_snapShot, glbPlataforma, snpPessoa) Then GoTo finalTabela

        'PESSOA
        glfCdPessoaDestino = 0
        ' With glfCdMatriculaInicial at 0, the destination code and the clone key default to those
        ' of snpFuncionarioFilial. Otherwise glfCdPessoaDestino stays 0 until one of the branches
        ' below assigns it.
        If glfCdMatriculaInicial = 0 Then
            glfCdPessoaDestino = snpFuncionarioFilial("cdPessoa").Value
            glfChaveClonePessoa = snpFuncionarioFilial("cdClone").Value
        End If

        ' Searches the destination by name and cdClone. The name is delimited by double quotes,
        ' and supDuplicaAspas doubles any quotes inside it so the literal stays closed.
        gsSQL = "SELECT *" & vbNewLine & _
              "FROM Pessoa" & vbNewLine & _
              "WHERE nmPessoa = """ & supDuplicaAspas(snpFuncionarioFilial("nmPessoa").Value) & """" & vbNewLine & _
              "	AND cdClone = '" & snpFuncionarioFilial("cdClone").Value & "'"

        ' This query has no output recordset, so its rows are read through glbSnapShot in the test
        ' that follows.
        If Not supCreateRecordset(gsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.TR_snapShot, glbPlataforma) Then GoTo finalTabela

        ' Same name and clone are not enough: the father's name, mother's name and birth date must
        ' also equal those on snpFuncionarioFilial. AndAlso keeps the fields from being read on an
        ' empty result. On a full match the destination person is reused. The jump to
        ' ProximaPessoa1 then skips Pessoa, EnderecoPessoa, person-level EventoFuncional,
        ' Dependente and Foto, and goes straight to the matricula tables.
        If glbSnapShot.EOF = False AndAlso (glbSnapShot("nmPai").Value = snpFuncionarioFilial("nmPai").Value And glbSnapShot("nmMae").Value = snpFuncionarioFilial("nmMae").Value And glbSnapShot("DtNascimento").Value = snpFuncionarioFilial("DtNascimento").Value) Then
            glfInNovaPessoa = 0
            glfCdPessoaDestino = glbSnapShot("cdPessoa").Value
            glfChaveClonePessoa = glbSnapShot("cdClone").Value
            glbSnapShot.Close()
            snpPessoa.Close()
            GoTo ProximaPessoa1
        Else
            ' There is no source Pessoa row, so the same name and clone search is repeated into
            ' snpPessoa. A destination row can still be reused when it passes the parent and
            ' birth-date test.
            If snpPessoa.EOF = True Then
                snpPessoa.Close()
                glfNrProcedimento = 22121
                gsSQL = "SELECT *" & vbNewLine & _
                           "FROM Pessoa" & vbNewLine & _
                           "WHERE nmPessoa = """ & supDuplicaAspas(snpFuncionarioFilial("nmPessoa").Value) & """" & vbNewLine & _
                           "	AND cdClone = '" & snpFuncionarioFilial("cdClone").Value & "'"
                If Not supCreateRecordset(gsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.TR_snapShot, glbPlataforma, snpPessoa) Then GoTo finalTabela

                If snpPessoa.EOF = False Then
                    ' Reuse again requires equal parents' names and birth date. On success the
                    ' code and clone come from snpPessoa, and the person-level copies are skipped
                    ' in the same way as above.
                    If glbSnapShot("nmPai").Value = snpFuncionarioFilial("nmPai").Value And glbSnapShot("nmMae").Value = snpFuncionarioFilial("nmMae").Value And glbSnapShot("DtNascimento").Value = snpFuncionarioFilial("DtNascimento").Value Then
                        glfInNovaPessoa = 0
                        glfCdPessoaDestino = snpPessoa("cdPessoa").Value
                        glfChaveClonePessoa = snpPessoa("cdClone").Value
                        snpPessoa.Close()
                        GoTo ProximaPessoa1
                    End If
                End If
            End If
            ' Reached when no full match was reused. A row here is either the source Pessoa or the
            ' destination row found just above. Its cdClone decides the next search; with no row
            ' at all, the person is reported as not registered.
            If snpPessoa.EOF = False Then
                glfChaveClonePessoa = snpPessoa("cdClone").Value
                snpPessoa.Close()
                glfNrProcedimento = 3
                ' Looks for any destination person that carries the same clone key, whatever its
                ' name.
                gsSQL = "SELECT * FROM Pessoa where cdClone ='" & glfChaveClonePessoa & "'"
                If Not supCreateRecordset(gsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.TR_snapShot, glbPlataforma, snpPessoa) Then GoTo finalTabela
                ' The clone is unknown in the destination, so the person gets a destination code
                ' and is copied in full from ProximaTabela.
                If snpPessoa.EOF Then
                    snpPessoa.Close()
                    ' With no initial matricula, the filial's own cdPessoa is tried first. If that
                    ' code is still free in the destination, it becomes glfCdPessoaDestino as is.
                    ' If it is taken, the code falls through to MAX+1 allocation.
                    If glfCdMatriculaInicial = 0 Then
                        gsSQL = "SELECT * FROM Pessoa where cdPessoa =" & snpFuncionarioFilial("cdPessoa").Value
                        If Not supCreateRecordset(gsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.TR_snapShot, glbPlataforma, snpPessoa) Then GoTo finalTabela

                        If snpPessoa.EOF Then
                            glfCdPessoaDestino = snpFuncionarioFilial("cdPessoa").Value
                            snpPessoa.Close()
                            GoTo ProximaTabela
                        End If
                        snpPessoa.Close()

                    End If
                    glfNrProcedimento = 4
                    ' The next code is MAX(CdPessoa)+1 in the destination. A maximum of 1520 gives
                    ' 1521. An empty table returns a NULL maximum, and no row at all also gives 1.
                    ' The aggregate without GROUP BY yields a single row, so TOP 1 does not narrow
                    ' it further.
                    gsSQL = "SELECT top 1 MAX(CdPessoa) as UltimoCdPessoa FROM Pessoa"
                    If Not supCreateRecordset(gsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.TR_snapShot, glbPlataforma) Then GoTo finalTabela

                    If glbSnapShot.EOF = False Then
                        If IsNull(glbSnapShot("UltimoCdPessoa").Value) Then
                            glfCdPessoaDestino = 1
                        Else
                            glfCdPessoaDestino = Val(glbSnapShot("UltimoCdPessoa").Value) + 1
                        End If
                    Else
                        glfCdPessoaDestino = 1
                    End If
                    glbSnapShot.Close()
                    ' A newly numbered person is copied in full from ProximaTabela onward.
                    GoTo ProximaTabela
                Else
                    ' The clone was found but is blank. A blank key is not taken as a match, so a
                    ' new code is allocated in the same MAX+1 way, for example 1520 to 1521.
                    If Trim(glfChaveClonePessoa) = "" Then
                        snpPessoa.Close()
                        glfNrProcedimento = 5
                        gsSQL = "SELECT top 1 MAX(CdPessoa) as UltimoCdPessoa FROM Pessoa"
                        If Not supCreateRecordset(gsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.TR_snapShot, glbPlataforma) Then GoTo finalTabela

                        If glbSnapShot.EOF = False Then
                            If IsNull(glbSnapShot("UltimoCdPessoa").Value) Then
                                glfCdPessoaDestino = 1
                            Else
                                glfCdPessoaDestino = Val(glbSnapShot("UltimoCdPessoa").Value) + 1
                            End If
                        Else
                            glfCdPessoaDestino = 1
                        End If
                        glbSnapShot.Close()
                        GoTo ProximaTabela
                    End If
                    ' A non-blank clone was found, so the existing destination person is reused
                    ' and Pessoa and EnderecoPessoa are not copied. The jump to ProximaPessoa
                    ' still copies person-level events, dependents and the photo under this code.
                    glfInNovaPessoa = 0
                    glfCdPessoaDestino = snpPessoa("cdPessoa").Value
                    snpPessoa.Close()
                    GoTo ProximaPessoa
                End If
            Else
                ' Neither lookup produced a row. The missing source code is recorded with
                ' CarregaOcorrencia and printed, then the run continues at ProximaPessoa with
                ' glfCdPessoaDestino as it stood. That value may be the filial's code or 0.
                glfMsg = "PESSOA NAO CADASTRADA = (" & snpFuncionario("cdPessoa").Value & ")"
                CarregaOcorrencia(glfCdMatricula, glfSqContrato)

                supImprimeLinha("PESSOA  NAO CADASTRADA NA ORIGEM " & _
                                "(cdPessoa  nao cadastrado) (" & _
                                snpFuncionario("cdPessoa").Value & ")", "")
                snpPessoa.Close()
                GoTo ProximaPessoa
            End If
        End If

ProximaTabela:
        ' When chkVolta is checked, the method returns here without passing finalTabela, so
        ' neither abort flag is raised.
        If chkVolta.Checked = True Then Exit Sub

        glfNrProcedimento = 7

        gsSQL = "SELECT TOP 1 * FROM Pessoa WHERE CdPessoa = " & snpFuncionario("cdPessoa").Value
        ' Every path into ProximaTabela closed snpPessoa, so the source person row is read again
        ' before it is staged.
        If Not supCreateRecordset(gsSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_snapShot, glbPlataforma, snpPessoa) Then GoTo finalTabela

        If snpPessoa.EOF = True Then
            snpPessoa.Close()
        Else
            glfNrProcedimento = 8

            pnlAviso.Caption = "Pessoa"
            pnlAviso.Refresh()

            ' The three-part name NomeDatabaseGPWork.DBO.glfNomeWork lets the statement run on the
            ' source connection while creating the table in the work database. Later statements
            ' then reach it through the work connection.
            gsSQL = "SELECT Pessoa.*" & vbNewLine & _
                  "INTO " & NomeDatabaseGPWork & ".DBO." & glfNomeWork & vbNewLine & _
                  "FROM Pessoa" & vbNewLine & _
                  "WHERE CdPessoa = " & snpFuncionario("cdPessoa").Value
            glfNrProcedimento = 9

            If Not supCreateRecordset(gsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then GoTo finalTabela

            ' A zero cdLogradouro keeps the country, state and city in glfCdPais, glfCdUF and
            ' glfCdCidade and sets glfGeraEndereco. That flag enables the EnderecoPessoa copy, and
            ' the kept place is used to map its bairro.
            If Val(snpPessoa("cdLogradouro").Value) = 0 Then
                glfCdPais = snpPessoa("cdPais").Value
                glfCdUF = snpPessoa("cdUF").Value
                glfCdCidade = snpPessoa("cdMunicipio").Value
                glfGeraEndereco = True
            End If
            If Val(snpPessoa("cdLogradouro").Value) > 0 Then
                ' A positive logradouro is translated with VerificaLogradouroCorr and must exist
                ' in the destination. An empty answer from ProcuraLogradouroDestino records an
                ' occurrence and jumps to ProximaTabela1, so no Pessoa row is inserted for this
                ' person.
                glfCdLogradouro = VerificaLogradouroCorr(snpPessoa("cdPais").Value, snpPessoa("cdUF").Value, snpPessoa("cdMunicipio").Value, snpPessoa("cdLogradouro").Value)
                glfMsg = ProcuraLogradouroDestino(snpPessoa("cdPais").Value, snpPessoa("cdUF").Value, snpPessoa("cdMunicipio").Value, glfCdLogradouro)
                If glfMsg = "" Then
                    glfMsg = "Logradouro não Cadastrado: " & snpPessoa("cdPais").Value & " " & snpPessoa("cdUF").Value & " " & snpPessoa("cdMunicipio").Value & " " & snpPessoa("cdLogradouro").Value
                    CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                    snpPessoa.Close()
                    GoTo ProximaTabela1
                End If
            End If

            glfNrProcedimento = 10

            ' There is no WHERE clause, because every staged row came from the same source
            ' CdPessoa. All of them receive the destination code and the mapped logradouro.
            gsSQL = "UPDATE " & glfNomeWork & vbNewLine & _
                    "SET CdPessoa = " & glfCdPessoaDestino & vbNewLine & _
                    "	,CdLogradouro = " & glfCdLogradouro
            If Not supCreateRecordset(gsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then GoTo finalTabela

            snpPessoa.Close()

            glfNrProcedimento = 11

            ' The staged rows are read back from the work table, so the count and the inserts
            ' reflect the rewritten keys rather than the source values.
            gsSQL = "SELECT * FROM " & glfNomeWork
            If Not supCreateRecordset(gsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_snapShot, glbPlataforma, snpPessoa) Then GoTo finalTabela

            If snpPessoa.EOF = False Then

                ' glfMsg is the text that CarregaResumo logs for this matricula and contract.
                ' RecordCount is read only when the snapshot has at least one row.
                glfMsg = "Registros na tabela Pessoa: " & snpPessoa.RecordCount
                CarregaResumo(glfCdMatricula, glfSqContrato, "0", "0")

            End If

            ' Only with OptAtualizar is the destination written. Otherwise the pass stages and
            ' counts only. Each staged row becomes one INSERT from MontaInsert, and the first
            ' failing INSERT aborts through finalTabela.
            If OptAtualizar.Value = True Then

                glfNrProcedimento = 12
                Do Until snpPessoa.EOF
                    gsSQL = MontaInsert(snpPessoa, "Pessoa")

                    If Not supCreateRecordset(gsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then GoTo finalTabela

                    snpPessoa.MoveNext()
                Loop
            End If
            snpPessoa.Close()
        End If

ProximaTabela1:
        ' EnderecoPessoa is copied only when glfGeraEndereco is set. On this path it is set only
        ' when the Pessoa row had no logradouro.
        If glfGeraEndereco Then
            glfNrProcedimento = 13
            gsSQL = "DROP TABLE " & glfNomeWork
            supCreateRecordset(gsSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma)

            glfNrProcedimento = 14
            glfIdTeveOcorrencia = 0
            gsSQL = "SELECT TOP 1 *" & vbNewLine & _
                  "FROM EnderecoPessoa" & vbNewLine & _
                  "WHERE CdPessoa = " & snpFuncionario("cdPessoa").Value
            ' The result of this query is not checked. Whether snpPessoa is empty decides whether
            ' the address section runs.
            supCreateRecordset(gsSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_snapShot, glbPlataforma, snpPessoa)

            If snpPessoa.EOF = True Then
                snpPessoa.Close()
            Else
                pnlAviso.Caption = "Endereco Pessoa"
                pnlAviso.Refresh()

                glfNrProcedimento = 15
                ' The address rows are staged in the same way as Pessoa and then moved to the
                ' destination cdPessoa in the work table.
                gsSQL = "SELECT EnderecoPessoa.*" & vbNewLine & _
                      "INTO " & NomeDatabaseGPWork & ".DBO." & glfNomeWork & vbNewLine & _
                      "FROM EnderecoPessoa" & vbNewLine & _
                      "WHERE CdPessoa = " & snpFuncionario("cdPessoa").Value
                If Not supCreateRecordset(gsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then GoTo finalTabela

                glfNrProcedimento = 16

                gsSQL = "UPDATE " & glfNomeWork & vbNewLine & _
                        "SET CdPessoa = " & glfCdPessoaDestino
                If Not supCreateRecordset(gsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then GoTo finalTabela

                ' The bairro is mapped with the place captured from the Pessoa row, not with
                ' fields of the address row. A bairro missing in the destination records an
                ' occurrence and jumps to ProximaPessoa, so no address row is inserted.
                If Val(snpPessoa("cdBairro").Value) > 0 Then
                    glfCdBairro = VerificaBairroCorr(glfCdPais, glfCdUF, glfCdCidade, snpPessoa("cdBairro").Value)
                    glfMsg = ProcuraBairroDestino(glfCdPais, glfCdUF, glfCdCidade, glfCdBairro)
                    If glfMsg = "" Then
                        glfMsg = "Bairro não Cadastrado = " & glfCdPais & " " & glfCdUF & " " & glfCdCidade & " " & Val(snpPessoa("cdBairro").Value)
                        CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                        snpPessoa.Close()
                        GoTo ProximaPessoa
                    End If
                    ' The work table is rewritten only when the mapped code is positive and
                    ' differs from the source. A mapped 0, or an unchanged code, leaves the staged
                    ' value as copied.
                    If glfCdBairro <> snpPessoa("cdBairro").Value And glfCdBairro > 0 Then
                        glfNrProcedimento = 17

                        gsSQL = "UPDATE " & glfNomeWork & vbNewLine & _
                                "SET CdBairro = " & glfCdBairro
                        If Not supCreateRecordset(gsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then GoTo finalTabela
                    End If
                End If

                snpPessoa.Close()

                glfNrProcedimento = 18

                gsSQL = "SELECT * FROM " & glfNomeWork
                If Not supCreateRecordset(gsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_snapShot, glbPlataforma, snpPessoa) Then GoTo finalTabela

                If snpPessoa.EOF = False Then

                    glfMsg = "Registros na tabela Endereço Pessoa: " & snpPessoa.RecordCount
                    CarregaResumo(glfCdMatricula, glfSqContrato, "0", "0")

                End If

                ' As with Pessoa, every staged address row is inserted one by one when
                ' OptAtualizar is on. The first failing INSERT aborts the whole run.
                If OptAtualizar.Value = True Then

                    glfNrProcedimento = 19
                    Do Until snpPessoa.EOF
                        gsSQL = MontaInsert(snpPessoa, "EnderecoPessoa")

                        If Not supCreateRecordset(gsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then GoTo finalTabela

                        snpPessoa.MoveNext()
                    Loop
                End If
                snpPessoa.Close()

            End If
        End If

' Reached after a full copy, after a reused destination person, or after a missing person. From
' here on the person-level tables are copied under glfCdPessoaDestino.
ProximaPessoa:
        glfNrProcedimento = 20

        gsSQL = "DROP TABLE " & glfNomeWork
        supCreateRecordset(gsSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma)

        'EVENTO FUNCIONAL -----------------------------------------------------------------------------------------------------------------------

        glfIdTeveOcorrencia = 0

        glfNrProcedimento = 21

        ' Person-level events are the rows with cdmatricula = 0 for the source person. Rows tied
        ' to a matricula are handled later, at ProximaPessoa1.
        gsSQL = "SELECT *" & vbNewLine & _
              "FROM EventoFuncional" & vbNewLine & _
              "WHERE cdmatricula = 0" & vbNewLine & _
              "	AND CdPessoa = " & snpFuncionario("cdPessoa").Value

        If Not supCreateRecordset(gsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_snapShot, glbPlataforma, snpPessoa) Then GoTo finalTabela

        If snpPessoa.EOF = True Then
            snpPessoa.Close()
        Else
            pnlAviso.Caption = "Evento Funcional"
            pnlAviso.Refresh()

            glfNrProcedimento = 22

            gsSQL = "SELECT EventoFuncional.*" & vbNewLine & _
                  "INTO " & NomeDatabaseGPWork & ".DBO." & glfNomeWork & vbNewLine & _
                  "FROM EventoFuncional" & vbNewLine & _
                  "WHERE cdmatricula = 0" & vbNewLine & _
                  "	AND CdPessoa = " & snpFuncionario("cdPessoa").Value
            If Not supCreateRecordset(gsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then GoTo finalTabela

            glfNrProcedimento = 23

            ' The loop walks the source rows. For each row, the work rows with the same source
            ' person, matricula and contract get the destination cdPessoa. When cdMatricula is
            ' positive, they also get glfMatriculaNova and glfSqContratoDestino.
            Do Until snpPessoa.EOF

                gsSQL = "UPDATE " & glfNomeWork & " SET "
                gsSQL = gsSQL & "CdPessoa = " & glfCdPessoaDestino

                If snpPessoa("cdMatricula").Value > 0 Then
                    gsSQL = gsSQL & ", CdMatricula = " & glfMatriculaNova & ", "
                    gsSQL = gsSQL & "sqContrato = " & CInt(glfSqContratoDestino)
                End If

                gsSQL = gsSQL & " WHERE CdPessoa = " & snpFuncionario("cdPessoa").Value
                gsSQL = gsSQL & " AND CdMatricula = " & snpPessoa("cdMatricula").Value
                gsSQL = gsSQL & " AND SqContrato = " & snpPessoa("sqContrato").Value
                If Not supCreateRecordset(gsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then GoTo finalTabela

                snpPessoa.MoveNext()
            Loop
            snpPessoa.Close()
            glfNrProcedimento = 24

            gsSQL = "SELECT * FROM " & glfNomeWork
            If Not supCreateRecordset(gsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_snapShot, glbPlataforma, snpPessoa) Then GoTo finalTabela
            If snpPessoa.EOF = False Then

                glfMsg = "Registros na tabela Evento Funcional: " & snpPessoa.RecordCount
                CarregaResumo(glfCdMatricula, glfSqContrato, "0", "0")

            End If

            If OptAtualizar.Value = True Then

                glfNrProcedimento = 25

                ' Existing destination events for the new matricula and contract are deleted
                ' before the inserts, so repeating a transfer does not leave earlier copies. The
                ' inserts that follow ignore their results, so one failing row does not stop the
                ' rest.
                gsSQL = "DELETE" & vbNewLine & _
                        "FROM EventoFuncional" & vbNewLine & _
                        "WHERE CdMatricula = " & glfMatriculaNova & vbNewLine & _
                        "	AND sqContrato = " & glfSqContratoDestino
                If Not supCreateRecordset(gsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then GoTo finalTabela

                While snpPessoa.EOF = False

                    gsSQL = MontaInsert(snpPessoa, "EventoFuncional")

                    supCreateRecordset(gsSQL, 128, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma)

                    snpPessoa.MoveNext()
                End While
            End If
            snpPessoa.Close()
        End If
        glfNrProcedimento = 33

        ' Drops the events table before Dependente reuses the same work table name.
        gsSQL = "DROP TABLE " & glfNomeWork
        supCreateRecordset(gsSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma)

        '****************************************************** Dependente ****************************************************

        pnlAviso.Caption = "Dependente"
        pnlAviso.Refresh()

        glfIdTeveOcorrencia = 0
        ' The dependent codes are collected again here, one per staged dependent, in the order the
        ' work rows are read.
        ReDim glfCdPessoaDependente(0)

        glfNrProcedimento = 34
        ' All dependents of the source person are staged at once and moved to the destination
        ' cdPessoa. CdPessoaDependente still carries the source code at this point.
        gsSQL = "SELECT Dependente.*" & vbNewLine & _
                "INTO " & NomeDatabaseGPWork & ".DBO." & glfNomeWork & vbNewLine & _
                "FROM Dependente" & vbNewLine & _
                "WHERE CdPessoa = " & snpFuncionario("cdPessoa").Value

        If Not supCreateRecordset(gsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then GoTo finalTabela

        glfNrProcedimento = 35

        gsSQL = "UPDATE " & glfNomeWork & " " & vbNewLine & _
                "SET CdPessoa = " & glfCdPessoaDestino
        If Not supCreateRecordset(gsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then GoTo finalTabela

        glfNrProcedimento = 36

        gsSQL = "SELECT * FROM " & glfNomeWork
        If Not supCreateRecordset(gsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_snapShot, glbPlataforma, snpPessoa) Then GoTo finalTabela

        If snpPessoa.EOF = False Then

            glfMsg = "Registros na tabela Dependente: " & snpPessoa.RecordCount
            CarregaResumo(glfCdMatricula, glfSqContrato, "0", "0")

        End If

        ' Each loop pass handles one dependent: it inserts the link row, resolves the dependent's
        ' own destination Pessoa code, copies that Pessoa, and re-points the link to it.
        glfNrProcedimento = 37

        While snpPessoa.EOF = False
            ' The link row is inserted still carrying the source CdPessoaDependente. Once the
            ' dependent's Pessoa has its destination code, the UPDATE DEPENDENTE further down
            ' rewrites that column in the destination. The insert result is ignored.
            gsSQL = MontaInsert(snpPessoa, "Dependente")

            If OptAtualizar.Value = True Then
                glfNrProcedimento = 38

                supCreateRecordset(gsSQL, 128, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma)

            End If
            glfNrProcedimento = 39

            ' The dependent's Pessoa row is staged in a second work table, so glfNomeWork, which
            ' holds the dependents, stays open for this loop. The name is "wrk" followed by the
            ' timer value formatted as six digits, so a formatted value of 045297 gives wrk045297.
            ' It is dropped first in case a table of that name remains.
            glfNomeWork2 = "wrk" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

            gsSQL = "DROP TABLE " & glfNomeWork2

            supCreateRecordset(gsSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma)


            glfNrProcedimento = 40
            glfInNovaPessoa = True
            ReDim Preserve glfCdPessoaDependente(VB6ArrayMethods.UBound6(glfCdPessoaDependente, 1) + 1)
            ' A null dependent code is recorded as 0 and is also used as 0 in the lookup below,
            ' which then matches no positive CdPessoa.
            glfCdPessoaDependente(VB6ArrayMethods.UBound6(glfCdPessoaDependente, 1)) = If(IsNull(snpPessoa("CdPessoaDependente").Value) = True, 0, snpPessoa("CdPessoaDependente").Value)

            gsSQL = "SELECT TOP 1 *" & vbNewLine & _
                  "FROM Pessoa" & vbNewLine & _
                  "WHERE CdPessoa = " & If(IsNull(snpPessoa("CdPessoaDependente").Value) = True, 0, snpPessoa("CdPessoaDependente").Value)

            If Not supCreateRecordset(gsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_snapShot, glbPlataforma, snpBuscaPessoa) Then GoTo finalTabela

            ' The dependent's person is missing from the source. With no initial matricula, a
            ' destination Pessoa with the same code means the dependent already exists there, and
            ' nothing more is done for it.
            If snpBuscaPessoa.EOF = True Then
                'mas, ja existe a pessoa/dependente no DESTINO? COM A MESMA CLONE?

                If glfCdMatriculaInicial = 0 Then
                    snpBuscaPessoa.Close()
                    gsSQL = "SELECT TOP 1 *" & vbNewLine & _
                      "FROM Pessoa" & vbNewLine & _
                      "WHERE cdPessoa = " & snpPessoa("CdPessoaDependente").Value
                    If Not supCreateRecordset(gsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.TR_snapShot, glbPlataforma, snpBuscaPessoa) Then GoTo finalTabela

                    If snpBuscaPessoa.EOF = False Then
                        snpBuscaPessoa.Close()
                        GoTo ProximoDependente
                    End If
                End If
            End If

            ' A source row exists, so the destination code for the dependent is resolved from its
            ' cdClone. The three outcomes mirror those used for the titular. Without a source row,
            ' or when the destination check above also found nothing, the else branch records an
            ' occurrence.
            If snpBuscaPessoa.EOF = False Then

                glfChaveClonePessoa = snpBuscaPessoa("cdClone").Value
                snpBuscaPessoa.Close()

                glfNrProcedimento = 41
                gsSQL = "SELECT *" & vbNewLine & _
                      "FROM Pessoa" & vbNewLine & _
                      "WHERE cdClone = '" & glfChaveClonePessoa & "'"
                If Not supCreateRecordset(gsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.TR_snapShot, glbPlataforma, snpBuscaPessoa) Then GoTo finalTabela

                If snpBuscaPessoa.EOF = True Then
                    ' The clone is unknown in the destination. Without an initial matricula the
                    ' source dependent code is kept as is. Otherwise the code is MAX(CdPessoa)+1,
                    ' so a maximum of 1521 gives 1522, and a NULL maximum or no row gives 1.
                    If glfCdMatriculaInicial = 0 Then
                        glfCdPessoaDestino2 = snpPessoa("CdPessoaDependente").Value
                        snpBuscaPessoa.Close()
                    Else
                        snpBuscaPessoa.Close()
                        gsSQL = "SELECT TOP 1 " & vbNewLine & _
                                    "	MAX(CdPessoa) AS UltimoCdPessoa" & vbNewLine & _
                                    "FROM Pessoa"

                        If Not supCreateRecordset(gsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.TR_snapShot, glbPlataforma, snpDependente) Then GoTo finalTabela
                        ' Try and Finally close snpDependente even if reading the maximum throws.
                        Try
                            If snpDependente.EOF = False Then
                                If IsNull(snpDependente("UltimoCdPessoa").Value) Then
                                    glfCdPessoaDestino2 = 1
                                Else
                                    glfCdPessoaDestino2 = Val(snpDependente("UltimoCdPessoa").Value) + 1
                                End If
                            Else
                                glfCdPessoaDestino2 = 1
                            End If
                        Finally
                            snpDependente.Close()
                        End Try

                    End If

                ElseIf Trim(glfChaveClonePessoa) = "" Then
                    snpBuscaPessoa.Close()
                    gsSQL = "SELECT TOP 1 " & vbNewLine & _
                                "	MAX(CdPessoa) AS UltimoCdPessoa" & vbNewLine & _
                                "	FROM Pessoa"

                    If Not supCreateRecordset(gsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.TR_snapShot, glbPlataforma, snpBuscaDependente) Then GoTo finalTabela
                    Try
                        If snpBuscaDependente.EOF = False Then
                            If IsNull(snpBuscaDependente("UltimoCdPessoa").Value) Then
                                glfCdPessoaDestino2 = 1
                            Else
                                glfCdPessoaDestino2 = Val(snpBuscaDependente("UltimoCdPessoa").Value) + 1
                            End If
                        Else
                            glfCdPessoaDestino2 = 1
                        End If
                    Finally
                        snpBuscaDependente.Close()
                    End Try
                Else
                    ' A non-blank clone was found, so the existing destination person is reused.
                    ' The flow still continues to the Pessoa copy below under that code.
                    glfInNovaPessoa = 0
                    glfCdPessoaDestino2 = snpBuscaPessoa("cdPessoa").Value
                    snpBuscaPessoa.Close()
                End If

            Else
                ' Records both the titular's code and the dependent's code, then skips to the next
                ' dependent without copying anything for this one.
                glfMsg = "PESSOA/dependente NAO CADASTRADA  = (" & snpFuncionario("cdPessoa").Value & " - " & snpPessoa("CdPessoaDependente").Value & ")"
                CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                supImprimeLinha("PESSOA tem dependente NAO CADASTRADA NA ORIGEM " & _
                                "(cdPessoa e cdpessoaDependente nao cadastrado) (" & _
                                snpFuncionario("cdPessoa").Value & " - " & snpPessoa("CdPessoaDependente").Value & ")", "")
                snpBuscaPessoa.Close()
                GoTo ProximoDependente
            End If


            glfNrProcedimento = 42
            ' When chkVolta is checked, the method returns from inside the dependent loop without
            ' passing finalTabela.
            If chkVolta.Checked = True Then Exit Sub

            gsSQL = "SELECT TOP 1 *" & vbNewLine & _
                    "FROM Pessoa" & vbNewLine & _
                    "WHERE CdPessoa = " & snpPessoa("CdPessoaDependente").Value

            ' The source Pessoa row of the dependent is read again, because every branch above
            ' closed snpBuscaPessoa.
            If Not supCreateRecordset(gsSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_snapShot, glbPlataforma, snpBuscaPessoa) Then GoTo finalTabela

            If snpBuscaPessoa.EOF = True Then
                snpBuscaPessoa.Close()

            Else
                glfNrProcedimento = 43

                pnlAviso.Caption = "DEPENDENTE/Pessoa"
                pnlAviso.Refresh()

                gsSQL = "SELECT Pessoa.*" & vbNewLine & _
                      "INTO " & NomeDatabaseGPWork & ".DBO." & glfNomeWork2 & vbNewLine & _
                      "FROM Pessoa" & vbNewLine & _
                      "WHERE CdPessoa = " & snpPessoa("CdPessoaDependente").Value
                If Not supCreateRecordset(gsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then GoTo finalTabela

                ' Logradouro handling matches the titular's. The difference is that a logradouro
                ' missing in the destination only records an occurrence, and the dependent's
                ' Pessoa is still staged and inserted.
                If Val(snpBuscaPessoa("cdLogradouro").Value) = 0 Then
                    glfCdPais = snpBuscaPessoa("cdPais").Value
                    glfCdUF = snpBuscaPessoa("cdUF").Value
                    glfCdCidade = snpBuscaPessoa("cdMunicipio").Value
                    glfGeraEndereco = True
                End If
                If Val(snpBuscaPessoa("cdLogradouro").Value) > 0 Then
                    glfCdLogradouro = VerificaLogradouroCorr(snpBuscaPessoa("cdPais").Value, snpBuscaPessoa("cdUF").Value, snpBuscaPessoa("cdMunicipio").Value, snpBuscaPessoa("cdLogradouro").Value)
                    glfMsg = ProcuraLogradouroDestino(snpBuscaPessoa("cdPais").Value, snpBuscaPessoa("cdUF").Value, snpBuscaPessoa("cdMunicipio").Value, glfCdLogradouro)
                    If glfMsg = "" Then
                        glfMsg = "Logradouro não Cadastrado: " & snpBuscaPessoa("cdPais").Value & " " & snpBuscaPessoa("cdUF").Value & " " & snpBuscaPessoa("cdMunicipio").Value & " " & snpBuscaPessoa("cdLogradouro").Value
                        CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                    End If
                End If

                glfNrProcedimento = 44
                ' Moves the staged dependent Pessoa to glfCdPessoaDestino2 and writes the current
                ' glfCdLogradouro into it.
                gsSQL = "UPDATE " & glfNomeWork2 & vbNewLine & _
                        "SET CdPessoa = " & glfCdPessoaDestino2 & vbNewLine & _
                        "	,CdLogradouro = " & glfCdLogradouro
                If Not supCreateRecordset(gsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then GoTo finalTabela
                snpBuscaPessoa.Close()

                glfNrProcedimento = 45
                gsSQL = "SELECT * FROM " & glfNomeWork2
                ' The staged copy is opened as snpFoto while snpPessoa still sits on the current
                ' dependent row, because MontaInsert2 receives both.
                If Not supCreateRecordset(gsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_snapShot, glbPlataforma, snpFoto) Then GoTo finalTabela

                If snpFoto.EOF = False Then
                    glfMsg = "cdPessoa = " & glfCdPessoaDestino2 & _
                                " Registros na tabela Pessoa: " & snpFoto.RecordCount

                    CarregaResumo(glfCdMatricula, glfSqContrato, "0", "0")
                End If

                If OptAtualizar.Value = True Then
                    glfNrProcedimento = 46

                    Do Until snpFoto.EOF

                        ' MontaInsert2 is given the dependent link row as well as the staged
                        ' Pessoa row. Each resulting statement is executed without checking its
                        ' result. The inner OptAtualizar test repeats the outer one.
                        gsSQL = MontaInsert2(snpPessoa, snpFoto, "Pessoa")

                        If OptAtualizar.Value = True Then

                            supCreateRecordset(gsSQL, 128, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma)
                        End If

                        snpFoto.MoveNext()
                    Loop
                End If
                snpFoto.Close()

                glfNrProcedimento = 47
                ' Dropping the second work table here lets the next dependent create its own.
                gsSQL = "DROP TABLE " & glfNomeWork2
                supCreateRecordset(gsSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma)

                glfNrProcedimento = 48

                If OptAtualizar.Value = True Then
                    ' snpPessoa is the work copy, whose CdPessoa was already set to
                    ' glfCdPessoaDestino, so this matches the link row inserted above. For
                    ' example, a source dependent 501 that was given destination code 1522 changes
                    ' CdPessoaDependente from 501 to 1522 for the destination titular.
                    gsSQL = "UPDATE DEPENDENTE" & vbNewLine & _
                            "SET CdPessoaDependente = " & glfCdPessoaDestino2 & vbNewLine & _
                            "WHERE CdPessoaDependente = " & snpPessoa("CdPessoaDependente").Value & vbNewLine & _
                            "	AND CdPessoa = " & snpPessoa("cdPessoa").Value
                    If Not supCreateRecordset(gsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then GoTo finalTabela
                End If

                ' Called once for each dependent whose Pessoa was copied, always with the
                ' titular's source and destination codes. A False result aborts through
                ' finalTabela.
                If funTransfereHISTORICOTEMPOSERVICO_Pessoa(snpFuncionario("cdPessoa").Value, glfCdPessoaDestino) = False Then GoTo finalTabela

            End If

' Every skip path inside the loop arrives here, so each staged dependent is visited once.
ProximoDependente:
            snpPessoa.MoveNext()
        End While
        snpPessoa.Close()

        '****************************************************** foto ****************************************************

        glfNrProcedimento = 49

        ' Only photos with a non-null Foto column count toward the summary and enable the
        ' transfer.
        gsSQL = "SELECT *" & vbNewLine & _
                "FROM Foto" & vbNewLine & _
                "WHERE CdPessoa = " & snpFuncionario("cdPessoa").Value & vbNewLine & _
                "	AND Foto IS NOT NULL"

        If Not supCreateRecordset(gsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_snapShot, glbPlataforma, snpPessoa) Then GoTo finalTabela

        If snpPessoa.EOF = False Then
            glfMsg = "Registros na tabela Foto: " & snpPessoa.RecordCount
            CarregaResumo(glfCdMatricula, glfSqContrato, "0", "0")
        End If

        If OptAtualizar.Value = True Then

            glfNrProcedimento = 50
            If snpPessoa.EOF = False Then
                pnlAviso.Caption = "Foto"
                pnlAviso.Refresh()

                ' When at least one row exists, the photo is moved once: FotoLer reads it by the
                ' source code, and FotoGrava writes it under the destination code on the
                ' destination connection. FotoGrava's result is not checked.
                glfNomeArqFoto = FotoLer(snpFuncionario("cdPessoa").Value)
                FotoGrava(glfCdPessoaDestino, glfNomeArqFoto, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC)
            End If
        End If
        snpPessoa.Close()

ProximaPessoa1:

        ' Every path reaches this point, including a reused destination person. The
        ' matricula-level tables below are copied in every case.
        glfNrProcedimento = 170

        gsSQL = "DROP TABLE " & glfNomeWork
        supCreateRecordset(gsSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma)

        'EVENTOFUNCIONAL
        glfIdTeveOcorrencia = 0

        glfNrProcedimento = 171

        ' Events tied to the employee's matricula and contract are moved to the new person,
        ' matricula and contract in a single UPDATE over the work table.
        gsSQL = "SELECT *" & vbNewLine & _
                "FROM EventoFuncional" & vbNewLine & _
                "WHERE cdMatricula = " & glfCdMatricula & vbNewLine & _
                "	AND SqContrato = " & glfSqContrato
        If Not supCreateRecordset(gsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_snapShot, glbPlataforma, snpPessoa) Then GoTo finalTabela

        If snpPessoa.EOF = True Then
            snpPessoa.Close()
            GoTo ProximaTabela001
        Else
            pnlAviso.Caption = "Evento Funcional Matricula"
            pnlAviso.Refresh()

            glfNrProcedimento = 172

            gsSQL = "SELECT EventoFuncional.*" & vbNewLine & _
                  "INTO " & NomeDatabaseGPWork & ".DBO." & glfNomeWork & vbNewLine & _
                  "FROM EventoFuncional" & vbNewLine & _
                  "WHERE cdMatricula = " & glfCdMatricula & vbNewLine & _
                  "	AND SqContrato = " & glfSqContrato
            If Not supCreateRecordset(gsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then GoTo finalTabela

            glfNrProcedimento = 173

            gsSQL = "UPDATE " & glfNomeWork & vbNewLine & _
                    "SET CdPessoa = " & glfCdPessoaDestino & vbNewLine & _
                    "	,CdMatricula = " & glfMatriculaNova & vbNewLine & _
                    "	,sqContrato = " & glfSqContratoDestino
            If Not supCreateRecordset(gsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then
                snpPessoa.Close()
                GoTo finalTabela
            End If

            glfNrProcedimento = 174
            ' glfIdTeveOcorrencia was cleared at the start of this section. A non-zero value here
            ' skips the count and the destination write.
            If glfIdTeveOcorrencia <> 0 Then
                snpPessoa.Close()
                GoTo ProximaTabela001
            End If
            snpPessoa.Close()

            glfNrProcedimento = 175

            gsSQL = "SELECT * FROM " & glfNomeWork
            If Not supCreateRecordset(gsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_snapShot, glbPlataforma, snpPessoa) Then GoTo finalTabela

            If snpPessoa.EOF = False Then

                glfMsg = "Registros na tabela Evento Funcional matricula: " & snpPessoa.RecordCount
                CarregaResumo(glfCdMatricula, glfSqContrato, "0", "0")

            End If


            If OptAtualizar.Value = True Then
                glfNrProcedimento = 176

                ' Destination events for the new matricula and contract are removed first. A
                ' failing insert logs "erro sql" with the full statement through CarregaResumo
                ' before aborting.
                gsSQL = "DELETE" & vbNewLine & _
                        "FROM EventoFuncional" & vbNewLine & _
                        "WHERE CdMatricula = " & glfMatriculaNova & vbNewLine & _
                        "	AND sqContrato = " & glfSqContratoDestino
                If Not supCreateRecordset(gsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then GoTo finalTabela

                While snpPessoa.EOF = False
                    gsSQL = MontaInsert(snpPessoa, "EventoFuncional")

                    If Not supCreateRecordset(gsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then
                        glfMsg = "erro sql " & gsSQL
                        CarregaResumo(glfCdMatricula, glfSqContrato, "0", "0")
                        GoTo finalTabela
                    End If
                    snpPessoa.MoveNext()
                End While
            End If

            snpPessoa.Close()

        End If

ProximaTabela001:

        glfNrProcedimento = 26
        gsSQL = "DROP TABLE " & glfNomeWork
        supCreateRecordset(gsSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma)

        'BASE ENCARGOS ***************************************************************************************************************

        glfIdTeveOcorrencia = 0

        glfNrProcedimento = 27
        ' BaseEncargos follows the same pattern as the other tables: stage, move to the new keys,
        ' remap verbas, then replace the destination rows.
        gsSQL = "SELECT *" & vbNewLine & _
                "FROM BaseEncargos" & vbNewLine & _
                "WHERE cdMatricula = " & glfCdMatricula & vbNewLine & _
                "	AND SqContrato = " & glfSqContrato
        If Not supCreateRecordset(gsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_snapShot, glbPlataforma, snpPessoa) Then GoTo finalTabela

        If snpPessoa.EOF = True Then
            snpPessoa.Close()
        Else
            pnlAviso.Caption = "Base Encargos"
            pnlAviso.Refresh()

            glfNrProcedimento = 28
            gsSQL = "SELECT BaseEncargos.*" & vbNewLine & _
                  "INTO " & NomeDatabaseGPWork & ".DBO." & glfNomeWork & vbNewLine & _
                  "FROM BaseEncargos" & vbNewLine & _
                  "WHERE cdMatricula = " & glfCdMatricula & vbNewLine & _
                  "	AND SqContrato = " & glfSqContrato
            If Not supCreateRecordset(gsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then GoTo finalTabela

            glfNrProcedimento = 29
            gsSQL = "UPDATE " & glfNomeWork & vbNewLine & _
                    "SET CdPessoa = " & glfCdPessoaDestino & vbNewLine & _
                    "	,CdMatricula = " & glfMatriculaNova & vbNewLine & _
                    "	,sqContrato = " & glfSqContratoDestino
            If Not supCreateRecordset(gsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then
                snpPessoa.Close()
                GoTo finalTabela
            End If

            glfNrProcedimento = 30
            ' The verba is mapped once per source row, and an unregistered mapped verba records an
            ' occurrence. While no occurrence is set, a positive mapped code that differs rewrites
            ' every work row holding that source verba in one UPDATE, so later rows with the same
            ' source verba find nothing left to change.
            Do Until snpPessoa.EOF

                If Val(snpPessoa("cdVerba").Value) > 0 Then
                    glfCdVerba = VerificaVerbaCorr(snpPessoa("cdVerba").Value)
                    glfMsg = ProcuraVerbaDestino(glfCdVerba)
                    If glfMsg = "" Then
                        glfMsg = "Verba não Cadastrada: " & Val(snpPessoa("cdVerba").Value)
                        CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                    End If
                End If

                If Not glfIdTeveOcorrencia Then
                    If glfCdVerba <> snpPessoa("cdVerba").Value And glfCdVerba > 0 Then
                        gsSQL = "UPDATE " & glfNomeWork & vbNewLine & _
                                "SET CdVerba = " & glfCdVerba & vbNewLine & _
                                "WHERE CdVerba = " & snpPessoa("cdVerba").Value

                        If Not supCreateRecordset(gsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then
                            snpPessoa.Close()
                            GoTo finalTabela
                        End If
                    End If
                End If
                snpPessoa.MoveNext()
            Loop

            ' Any occurrence raised by the verba checks keeps the whole table out of the
            ' destination, although the staged rows remain in the work table until the next DROP.
            If glfIdTeveOcorrencia <> 0 Then
                snpPessoa.Close()
            Else
                snpPessoa.Close()

                glfNrProcedimento = 31
                gsSQL = "SELECT * FROM " & glfNomeWork
                If Not supCreateRecordset(gsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_snapShot, glbPlataforma, snpPessoa) Then GoTo finalTabela

                If snpPessoa.EOF = False Then

                    glfMsg = "Registros na tabela Base Encargos: " & snpPessoa.RecordCount
                    CarregaResumo(glfCdMatricula, glfSqContrato, "0", "0")

                End If

                If OptAtualizar.Value = True Then
                    glfNrProcedimento = 32
                    gsSQL = "DELETE" & vbNewLine & _
                            "FROM BaseEncargos" & vbNewLine & _
                            "WHERE CdMatricula = " & glfMatriculaNova & vbNewLine & _
                            "	AND sqContrato = " & glfSqContratoDestino
                    If Not supCreateRecordset(gsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then GoTo finalTabela

                    Do Until snpPessoa.EOF
                        gsSQL = MontaInsert(snpPessoa, "BaseEncargos")

                        If Not supCreateRecordset(gsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then
                            glfMsg = "erro sql " & gsSQL
                            CarregaResumo(glfCdMatricula, glfSqContrato, "0", "0")
                            GoTo finalTabela
                        End If

                        snpPessoa.MoveNext()
                    Loop
                End If
                snpPessoa.Close()
            End If
        End If

        'Funcionario ----------------------------------------------------------------------------------------------------------------------

        glfNrProcedimento = 51
        gsSQL = "DROP TABLE " & glfNomeWork
        supCreateRecordset(gsSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma)

        'FUNCIONARIO
        glfNrProcedimento = 52
        glfIdTeveOcorrencia = 0
        ' Funcionario is copied only after every mapped code has been validated against the
        ' destination. A single missing code keeps the row out.
        gsSQL = "SELECT *" & vbNewLine & _
                "FROM Funcionario" & vbNewLine & _
                "WHERE cdMatricula = " & glfCdMatricula & vbNewLine & _
                "	AND sqContrato = " & glfSqContrato
        If Not supCreateRecordset(gsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_snapShot, glbPlataforma, snpPessoa) Then GoTo finalTabela

        If snpPessoa.EOF = True Then
            snpPessoa.Close()
        Else

            glfNrProcedimento = 53
            pnlAviso.Caption = "Funcionário"
            pnlAviso.Refresh()

            ' Each Verifica...Corr call translates one source code to its destination counterpart.
            ' The results are checked further down with the matching Procura or Leitura call, and
            ' each of those returns an empty string when the code is not found.
            glfCdSindicato = VerificaSindicatoCorr(snpPessoa("cdSindicato").Value)

            glfNrProcedimento = 54
            glfCdVinculoEmpregaticio = VerificaVinculoCorr(snpPessoa("cdVinculoEmpregaticio").Value)

            glfNrProcedimento = 55
            ' The six cargo and faixa results come back through glbItemSelect. The first five are
            ' taken in order with supRetiraRetorno: cargo, nivel, estrutura, grupo and faixa. The
            ' remainder of glbItemSelect is read as the faixa limit, so the order of these reads
            ' must not change.
            glbItemSelect = VerificaCargoFaixaCorr(Val(snpPessoa("cdCargo").Value), _
                                                   Val(snpPessoa("nrNivelCargo").Value), _
                                                   Val(snpPessoa("cdEstruturaSalarial").Value), _
                                                   Val(snpPessoa("cdGrupoFaixaSalarial").Value), _
                                                   Val(snpPessoa("nrSequenciaFaixa").Value), _
                                                   Val(snpPessoa("nrSequenciaFaixaLimite").Value))

            glfNrProcedimento = 56
            glfCdCargo = Val(supRetiraRetorno())

            glfNrProcedimento = 57
            glfNrNivelCargo = Val(supRetiraRetorno())
            glfCdEstruturaSalarial = Val(supRetiraRetorno())
            glfCdGrupoFaixaSalarial = Val(supRetiraRetorno())
            glfCdFaixaSal = Val(supRetiraRetorno())
            glfCdFaixaLimite = Val(CStr(glbItemSelect))

            ' A zero from the mapping means no correspondence, so the source value is kept for
            ' that part.
            If glfCdEstruturaSalarial = 0 Then glfCdEstruturaSalarial = snpPessoa("cdEstruturaSalarial").Value
            If glfCdGrupoFaixaSalarial = 0 Then glfCdGrupoFaixaSalarial = snpPessoa("cdGrupoFaixaSalarial").Value
            If glfCdFaixaSal = 0 Then glfCdFaixaSal = snpPessoa("nrSequenciaFaixa").Value
            If glfCdFaixaLimite = 0 Then glfCdFaixaLimite = snpPessoa("nrSequenciaFaixaLimite").Value
            ' The six source parts and the six final parts are joined into strings and compared.
            ' For example, source 12,1,3,4,5,6 gives "123456" and final 15,1,3,4,5,6 gives
            ' "153456"; they differ, so glfAlterouCargoFaixa is set.
            If CStr(snpPessoa("cdCargo").Value) & CStr(snpPessoa("nrNivelCargo").Value) & CStr(snpPessoa("cdEstruturaSalarial").Value) & _
               CStr(snpPessoa("cdGrupoFaixaSalarial").Value) & CStr(snpPessoa("nrSequenciaFaixa").Value) & CStr(snpPessoa("nrSequenciaFaixaLimite").Value) <> _
               glfCdCargo & CStr(glfNrNivelCargo) & CStr(glfCdEstruturaSalarial) & CStr(glfCdGrupoFaixaSalarial) & CStr(glfCdFaixaSal) & CStr(glfCdFaixaLimite) Then glfAlterouCargoFaixa = True

            glfNrProcedimento = 58
            glfCdEscalaTrabalho = VerificaEscalaCorr(snpPessoa("cdEscalaTrabalho").Value)

            glfNrProcedimento = 59
            glfCdEscalaRepouso = VerificaEscalaCorr(snpPessoa("cdEscalaRepouso").Value)

            glfNrProcedimento = 60
            glfCdTipoFerias = VerificaFeriasCorr(snpPessoa("cdTipoFerias").Value)

            glfNrProcedimento = 61
            glfCdHorario = VerificaHorarioCorr(snpPessoa("cdHorario").Value)

            glfNrProcedimento = 62
            gsSQL = "SELECT Funcionario.*" & vbNewLine & _
                    "INTO " & NomeDatabaseGPWork & ".DBO." & glfNomeWork & vbNewLine & _
                    "FROM Funcionario" & vbNewLine & _
                    "WHERE cdMatricula = " & glfCdMatricula & vbNewLine & _
                    "	AND sqContrato = " & glfSqContrato

            If Not supCreateRecordset(gsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then GoTo finalTabela

            glfNrProcedimento = 63
            ' The matricula keys are moved in the work table before the code checks, so the staged
            ' row is ready to be rewritten once the checks pass.
            gsSQL = "UPDATE " & glfNomeWork & vbNewLine & _
                    "SET CdPessoa = " & glfCdPessoaDestino & vbNewLine & _
                    "	,CdMatricula = " & glfMatriculaNova & vbNewLine & _
                    "	,sqContrato = " & glfSqContratoDestino
            If Not supCreateRecordset(gsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then GoTo finalTabela

            If glfCdHorario > 0 Then

                glfNrProcedimento = 64

                glfMsg = ProcuraHorario(glfCdHorario, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC)
                If glfMsg = "" Then
                    glfMsg = "Horario não Cadastrado: " & glfCdHorario
                    CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                End If
            End If

            If glfCdSindicato > 0 Then
                glfNrProcedimento = 65

                glfMsg = ProcuraSindicato(glfCdSindicato, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC)
                If glfMsg = "" Then
                    glfMsg = "Sindicato não Cadastrado: " & glfCdSindicato
                    CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                End If

            End If

            If glfCdVinculoEmpregaticio > 0 Then
                glfNrProcedimento = 66

                glfMsg = ProcuraVinculoEmpregaticioDestino(glfCdVinculoEmpregaticio)
                If glfMsg = "" Then
                    ' An unregistered vínculo can be replaced by the code typed in mskCdVinculo.
                    ' The substitution is logged with CarregaAdvertencia; without a typed code it
                    ' is logged with CarregaOcorrencia instead.
                    If Val(mskCdVinculo.Text) > 0 Then
                        glfMsg = "Vínculo Empregatício não Cadastrado: " & glfCdVinculoEmpregaticio & " Adotado=" & Val(mskCdVinculo.Text)
                        glfCdVinculoEmpregaticio = Val(mskCdVinculo.Text)
                        CarregaAdvertencia(glfCdMatricula, glfSqContrato)
                    Else
                        glfMsg = "Vínculo Empregatício não Cadastrado: " & glfCdVinculoEmpregaticio
                        CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                    End If
                End If

            End If

            ' glfCdFilial is a class field that this method does not read from the Funcionario
            ' row. When OptGeral is selected, it is first translated with VerificaFilialCorr.
            ' glfCdFilialDestino is assigned only inside this block, either from a found filial or
            ' from the code typed in mskCdFilial.
            If glfCdFilial > 0 Then
                glfNrProcedimento = 67

                If OptGeral.Value = True Then
                    glfCdFilial = VerificaFilialCorr(glfCdFilial)
                End If

                glfMsg = LeituraFilialDestino(glfCdFilial)

                If glfMsg = "" Then

                    If Val(mskCdFilial.Text) > 0 Then
                        glfMsg = "Filial não Cadastrado: " & glfCdFilial & " Adotado=" & Val(mskCdFilial.Text)
                        glfCdFilial = Val(mskCdFilial.Text)
                        glfCdFilialDestino = glfCdFilial
                        CarregaAdvertencia(glfCdMatricula, glfSqContrato)
                    Else
                        glfMsg = "Filial não Cadastrada: " & glfCdFilial
                        CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                    End If

                Else
                    glfCdFilialDestino = glfCdFilial

                End If
            End If

            ' The local follows the same rule as the filial. glfCdLocalDestino later fills both
            ' CdLocal and cdLocalCCheque.
            If glfCdLocal > 0 Then
                glfNrProcedimento = 68

                If OptGeral.Value = True Then
                    glfCdLocal = VerificaLocalCorr(glfCdLocal)
                End If

                glfMsg = ProcuraLocalDestino(glfCdLocal)

                If glfMsg = "" Then
                    If Val(mskCdLocal.Text) > 0 Then
                        glfMsg = "Local não Cadastrado: " & glfCdLocal & " Adotado=" & Val(mskCdLocal.Text)
                        glfCdLocal = Val(mskCdLocal.Text)
                        glfCdLocalDestino = glfCdLocal
                        CarregaAdvertencia(glfCdMatricula, glfSqContrato)
                    Else
                        glfMsg = "Local não Cadastrado: " & glfCdLocal
                        CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                    End If
                Else
                    glfCdLocalDestino = glfCdLocal
                End If
            End If

            ' When the cargo is missing in the destination, a code typed in mskCdCargo replaces it
            ' with an advertência. Otherwise an occurrence is recorded.
            If glfCdCargo > 0 Then
                glfNrProcedimento = 69
                glfMsg = LeituraCargo(glfCdCargo, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC)
                If glfMsg = "" Then
                    If Val(mskCdCargo.Text) > 0 Then
                        glfCdCargo = Val(mskCdCargo.Text)
                        glfMsg = "Cargo não Cadastrado: " & snpPessoa("cdCargo").Value & " Adotado=" & glfCdCargo
                        CarregaAdvertencia(glfCdMatricula, glfSqContrato)
                    Else
                        glfMsg = "Cargo não Cadastrado:  " & glfCdCargo
                        CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                    End If
                End If
                glfMudouCargo = 0
                ' glfMudouCargo and glfAlterouCargoFaixa become True when the final cargo, whether
                ' mapped or typed, differs from the source cargo.
                If glfCdCargo <> snpPessoa("cdCargo").Value Then
                    glfMudouCargo = True
                    glfAlterouCargoFaixa = True
                End If
            End If

            ' The faixa is checked as the full combination of cargo, nivel, estrutura, grupo and
            ' sequence in the destination, not only by its own number.
            If glfCdFaixaSal > 0 Then
                glfNrProcedimento = 70

                glfMsg = ProcuraCargoFaixaForm(glfCdCargo, _
                                               glfNrNivelCargo, _
                                               glfCdEstruturaSalarial, _
                                               glfCdGrupoFaixaSalarial, _
                                               glfCdFaixaSal, _
                                               glfDatabaseEmpresaDestino, _
                                               glfDataBaseEmpresaDestinoODBC)
                If glfMsg = "" Then
                    glfMsg = "Faixa Salarial não Cadastrada: " & glfCdCargo & " " & glfCdEstruturaSalarial & " " & glfCdGrupoFaixaSalarial & " " & glfCdFaixaSal
                    CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                End If
            End If

            If glfCdEscalaTrabalho > 0 Then
                glfNrProcedimento = 71
                glfMsg = ProcuraEscala(glfCdEscalaTrabalho, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC)
                If glfMsg = "" Then
                    glfMsg = "Escala Trabalho não Cadastrada: " & glfCdEscalaTrabalho
                    CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                End If
            End If

            If glfCdEscalaRepouso > 0 Then
                glfNrProcedimento = 72
                glfMsg = ProcuraEscala(glfCdEscalaRepouso, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC)
                If glfMsg = "" Then
                    glfMsg = "Escala Repouso não Cadastrada: " & glfCdEscalaRepouso
                    CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                End If
            End If

            If glfCdTipoFerias > 0 Then

                glfNrProcedimento = 73

                glfMsg = ProcuraTipoFeriasDestino(glfCdTipoFerias)
                If glfMsg = "" Then
                    glfMsg = "Tipo de Férias não Cadastrado: " & glfCdTipoFerias
                    CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                End If

            End If

            ' Funcionario is written only when no check above raised an occurrence. The UPDATE
            ' applies every mapped code at once, and cdLocalCCheque receives the same destination
            ' local as CdLocal.
            If glfIdTeveOcorrencia <> 0 Then
                snpPessoa.Close()
            Else

                glfNrProcedimento = 74

                gsSQL = "UPDATE " & glfNomeWork & vbNewLine & _
                        "SET CdHorario = " & glfCdHorario & vbNewLine & _
                        "	,CdSindicato = " & glfCdSindicato & vbNewLine & _
                        "	,CdVinculoEmpregaticio = " & glfCdVinculoEmpregaticio & vbNewLine & _
                        "	,CdFilial = " & glfCdFilialDestino & vbNewLine & _
                        "	,CdLocal = " & glfCdLocalDestino & vbNewLine & _
                        "	,cdLocalCCheque = " & glfCdLocalDestino & vbNewLine & _
                        "	,CdCargo = " & glfCdCargo & vbNewLine & _
                        "	,nrNivelCargo = " & glfNrNivelCargo & vbNewLine & _
                        "	,cdEstruturaSalarial = " & glfCdEstruturaSalarial & vbNewLine & _
                        "	,cdGrupoFaixaSalarial = " & glfCdGrupoFaixaSalarial & vbNewLine & _
                        "	,nrSequenciaFaixa = " & glfCdFaixaSal & vbNewLine & _
                        "	,CdEscalaTrabalho = " & glfCdEscalaTrabalho & vbNewLine & _
                        "	,CdEscalaRepouso = " & glfCdEscalaRepouso & vbNewLine & _
                        "	,CdTipoFerias = " & glfCdTipoFerias
                If Not supCreateRecordset(gsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then GoTo finalTabela
                snpPessoa.Close()
                glfNrProcedimento = 75

                gsSQL = "SELECT * FROM " & glfNomeWork
                If Not supCreateRecordset(gsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_snapShot, glbPlataforma, snpPessoa) Then GoTo finalTabela

                If snpPessoa.EOF = False Then

                    glfMsg = "Registros na tabela Funcionario: " & snpPessoa.RecordCount
                    CarregaResumo(glfCdMatricula, glfSqContrato, "0", "0")

                End If

                If OptAtualizar.Value = True Then
                    glfNrProcedimento = 76

                    Do Until snpPessoa.EOF
                        gsSQL = MontaInsert(snpPessoa, "Funcionario")

                        If Not supCreateRecordset(gsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then GoTo finalTabela

                        snpPessoa.MoveNext()
                    Loop
                End If
                snpPessoa.Close()
            End If
        End If

        ' DEPENDENTE VERBA ***************************************************************************************************************
        glfNrProcedimento = 77
        gsSQL = "DROP TABLE " & glfNomeWork
        supCreateRecordset(gsSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma)

        glfNrProcedimento = 78
        glfIdTeveOcorrencia = 0
        ' DependenteVerba follows the same steps as BaseEncargos.
        gsSQL = "SELECT *" & vbNewLine & _
                "FROM DependenteVerba" & vbNewLine & _
                "WHERE cdMatricula = " & glfCdMatricula & vbNewLine & _
                "	AND SqContrato = " & glfSqContrato
        If Not supCreateRecordset(gsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_snapShot, glbPlataforma, snpPessoa) Then GoTo finalTabela

        If snpPessoa.EOF = True Then
            snpPessoa.Close()
        Else
            pnlAviso.Caption = "Dependente Verba"
            pnlAviso.Refresh()

            glfNrProcedimento = 79
            gsSQL = "SELECT DependenteVerba.*" & vbNewLine & _
                  "INTO " & NomeDatabaseGPWork & ".DBO." & glfNomeWork & vbNewLine & _
                  "FROM DependenteVerba" & vbNewLine & _
                  "WHERE CdMatricula = " & glfCdMatricula & vbNewLine & _
                  "	AND sqContrato = " & glfSqContrato
            If Not supCreateRecordset(gsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then GoTo finalTabela

            glfNrProcedimento = 80
            gsSQL = "UPDATE " & glfNomeWork & vbNewLine & _
                    "SET CdPessoa = " & glfCdPessoaDestino & vbNewLine & _
                    "	,CdMatricula = " & glfMatriculaNova & vbNewLine & _
                    "	,sqContrato = " & glfSqContratoDestino
            If Not supCreateRecordset(gsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then
                snpPessoa.Close()
                GoTo finalTabela
            End If
            ' Unlike BaseEncargos, the rewrite here sits inside the positive-verba test, so a row
            ' with no verba never triggers an UPDATE.
            Do Until snpPessoa.EOF

                If Val(snpPessoa("cdVerba").Value) > 0 Then
                    glfCdVerba = VerificaVerbaCorr(snpPessoa("cdVerba").Value)
                    glfMsg = ProcuraVerbaDestino(glfCdVerba)
                    If glfMsg = "" Then
                        glfMsg = "Verba Dependente/Verba não Cadastrada: " & snpPessoa("cdVerba").Value
                        CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                    End If
                    If Not glfIdTeveOcorrencia Then
                        If glfCdVerba <> snpPessoa("cdVerba").Value And glfCdVerba > 0 Then
                            glfNrProcedimento = 81

                            gsSQL = "UPDATE " & glfNomeWork & vbNewLine & _
                                    "SET CdVerba = " & glfCdVerba & vbNewLine & _
                                    "WHERE CdVerba = " & snpPessoa("cdVerba").Value
                            If Not supCreateRecordset(gsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then
                                snpPessoa.Close()
                                GoTo finalTabela
                            End If
                        End If
                    End If
                End If
                snpPessoa.MoveNext()
            Loop

            If glfIdTeveOcorrencia <> 0 Then
                snpPessoa.Close()
            Else

                snpPessoa.Close()

                glfNrProcedimento = 82
                gsSQL = "SELECT * FROM " & glfNomeWork
                If Not supCreateRecordset(gsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_snapShot, glbPlataforma, snpPessoa) Then GoTo finalTabela

                If snpPessoa.EOF = False Then

                    glfMsg = "Registros na tabela Dependente Verba: " & snpPessoa.RecordCount
                    CarregaResumo(glfCdMatricula, glfSqContrato, "0", "0")

                End If

                If OptAtualizar.Value = True Then

                    glfNrProcedimento = 83
                    gsSQL = "DELETE" & vbNewLine & _
                            "FROM DependenteVerba" & vbNewLine & _
                            "WHERE CdMatricula = " & glfMatriculaNova & vbNewLine & _
                            "	AND sqContrato = " & glfSqContratoDestino
                    If Not supCreateRecordset(gsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then GoTo finalTabela
                    Do Until snpPessoa.EOF
                        gsSQL = MontaInsert(snpPessoa, "DependenteVerba")

                        If Not supCreateRecordset(gsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then GoTo finalTabela
                        snpPessoa.MoveNext()
                    Loop
                End If
                snpPessoa.Close()
            End If

        End If

        'USUARIOS VALE TRANSPORTE ---------------------------------------------------------------------------------------------------------
        glfNrProcedimento = 95
        gsSQL = "DROP TABLE " & glfNomeWork
        supCreateRecordset(gsSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma)

        glfNrProcedimento = 96
        glfIdTeveOcorrencia = 0
        ' Whether this section runs depends on rows whose dtFinalValidade is on or after glbDtRef.
        ' The date is embedded as a string literal formatted by the pattern mm/dd/yyyy.
        gsSQL = "SELECT *" & vbNewLine & _
                "FROM FuncionarioLinha" & vbNewLine & _
                "WHERE cdMatricula = " & glfCdMatricula & vbNewLine & _
                "	AND SqContrato = " & glfSqContrato & vbNewLine & _
                "	AND dtFinalValidade >= '" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "'"

        If Not supCreateRecordset(gsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_snapShot, glbPlataforma, snpPessoa) Then
            snpPessoa.Close()
            GoTo finalTabela
        Else
            If snpPessoa.EOF = True Then
                snpPessoa.Close()
            Else

                glfNrProcedimento = 97
                pnlAviso.Caption = "Usuário Vale Transporte"
                pnlAviso.Refresh()

                gsSQL = "SELECT FuncionarioLinha.*" & vbNewLine & _
                      "INTO " & NomeDatabaseGPWork & ".DBO." & glfNomeWork & vbNewLine & _
                      "FROM FuncionarioLinha" & vbNewLine & _
                      "WHERE cdMatricula = " & glfCdMatricula & vbNewLine & _
                      "	AND sqContrato = " & glfSqContrato
                If Not supCreateRecordset(gsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then
                    snpPessoa.Close()
                    GoTo finalTabela
                End If

                glfNrProcedimento = 98

                gsSQL = "UPDATE " & glfNomeWork & vbNewLine & _
                        "SET CdMatricula = " & glfMatriculaNova & vbNewLine & _
                        "	,sqContrato = " & glfSqContratoDestino
                If Not supCreateRecordset(gsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then
                    snpPessoa.Close()
                    GoTo finalTabela
                End If

                Do Until snpPessoa.EOF

                    glfNrProcedimento = 99
                    ' The three mapped parts return through glbItemSelect and are read with
                    ' supRetiraRetorno in this order: empresa, linha, lotação. Changing the order
                    ' of the reads swaps the values.
                    glbItemSelect = VerificaLinhaTransporteCorr(snpPessoa("cdEmpresaTransp").Value, _
                                                                snpPessoa("cdLinhaTransp").Value, _
                                                                snpPessoa("cdLotacao").Value)
                    glfRetorno = supRetiraRetorno()
                    glfCdEmpresaTransp = glfRetorno
                    glfRetorno = supRetiraRetorno()
                    glfCdLinhaTransp = glfRetorno
                    glfRetorno = supRetiraRetorno()
                    glfCdLotacao = glfRetorno

                    glfMsg = ProcuraLinhaTransporteDestino(glfCdEmpresaTransp, glfCdLinhaTransp, glfCdLotacao)

                    If glfMsg = "" Then
                        glfMsg = "Linha de Transporte não Cadastrada: " & glfCdEmpresaTransp & " " & glfCdLinhaTransp & " " & glfCdLotacao
                        CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                    End If

                    If Not glfIdTeveOcorrencia Then
                        glfNrProcedimento = 100

                        ' The rewrite runs when the empresa or the linha changed and the mapped
                        ' empresa is positive. The lotação is quoted as text, and the WHERE clause
                        ' uses all three source parts so only this row's combination is rewritten.
                        If (glfCdEmpresaTransp <> snpPessoa("cdEmpresaTransp").Value Or _
                            glfCdLinhaTransp <> snpPessoa("cdLinhaTransp").Value) And glfCdEmpresaTransp > 0 Then
                            gsSQL = "UPDATE " & glfNomeWork & vbNewLine & _
                                    "SET CdEmpresaTransp = " & glfCdEmpresaTransp & vbNewLine & _
                                    "	,CdLinhaTransp = " & glfCdLinhaTransp & vbNewLine & _
                                    "	,CdLotacao = '" & glfCdLotacao & "'" & vbNewLine & _
                                    "WHERE CdLotacao = '" & snpPessoa("cdLotacao").Value & "'" & vbNewLine & _
                                    "	AND CdEmpresaTransp = " & snpPessoa("cdEmpresaTransp").Value & vbNewLine & _
                                    "	AND CdLinhaTransp = " & snpPessoa("cdLinhaTransp").Value

                            If Not supCreateRecordset(gsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then
                                snpPessoa.Close()
                                GoTo finalTabela
                            End If
                        End If
                    End If
                    snpPessoa.MoveNext()
                Loop

                If glfIdTeveOcorrencia <> 0 Then
                    snpPessoa.Close()
                Else
                    snpPessoa.Close()

                    glfNrProcedimento = 101
                    gsSQL = "SELECT * FROM " & glfNomeWork
                    If Not supCreateRecordset(gsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_snapShot, glbPlataforma, snpPessoa) Then GoTo finalTabela

                    If snpPessoa.EOF = False Then

                        glfMsg = "Registros na tabela Usuário Vale Transporte: " & snpPessoa.RecordCount
                        CarregaResumo(glfCdMatricula, glfSqContrato, "0", "0")

                    End If

                    If OptAtualizar.Value = True Then
                        glfNrProcedimento = 102
                        gsSQL = "DELETE" & vbNewLine & _
                                "FROM FuncionarioLinha" & vbNewLine & _
                                "WHERE CdMatricula = " & glfMatriculaNova & vbNewLine & _
                                "	AND sqContrato = " & glfSqContratoDestino
                        If Not supCreateRecordset(gsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then GoTo finalTabela
                        Do Until snpPessoa.EOF
                            gsSQL = MontaInsert(snpPessoa, "FuncionarioLinha")

                            If Not supCreateRecordset(gsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then GoTo finalTabela
                            snpPessoa.MoveNext()
                        Loop
                    End If

                    snpPessoa.Close()
                End If

            End If

            glfNrProcedimento = 103

            gsSQL = "DROP TABLE " & glfNomeWork
            supCreateRecordset(gsSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma)

            glfNrProcedimento = 104
            glfIdTeveOcorrencia = 0
            ' Only movements whose discount reference equals glbDtRef decide whether the section
            ' runs. When none exist, the section jumps to ProximaTabela100 to drop the work table.
            gsSQL = "SELECT *" & vbNewLine & _
                    "FROM MovimentoTransporte" & vbNewLine & _
                    "WHERE cdMatricula = " & glfCdMatricula & vbNewLine & _
                    "	AND sqContrato = " & glfSqContrato & vbNewLine & _
                    "	AND dtRefDesconto = '" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "'"
            If Not supCreateRecordset(gsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_snapShot, glbPlataforma, snpPessoa) Then GoTo finalTabela

            If snpPessoa.EOF = True Then
                snpPessoa.Close()
                GoTo ProximaTabela100
            Else
                glfNrProcedimento = 105
                pnlAviso.Caption = "Movimento Vale Transporte"
                pnlAviso.Refresh()

                gsSQL = "SELECT MovimentoTransporte.*" & vbNewLine & _
                      "INTO " & NomeDatabaseGPWork & ".DBO." & glfNomeWork & vbNewLine & _
                      "FROM MovimentoTransporte" & vbNewLine & _
                      "WHERE cdMatricula = " & glfCdMatricula & vbNewLine & _
                      "	AND sqContrato = " & glfSqContrato
                If Not supCreateRecordset(gsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then
                    snpPessoa.Close()
                    GoTo finalTabela
                End If
                glfNrProcedimento = 106

                gsSQL = "UPDATE " & glfNomeWork & vbNewLine & _
                        "SET CdMatricula = " & glfMatriculaNova & vbNewLine & _
                        "	,sqContrato = " & glfSqContratoDestino
                If Not supCreateRecordset(gsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then
                    snpPessoa.Close()
                    GoTo finalTabela
                End If

                Do Until snpPessoa.EOF

                    glfNrProcedimento = 107
                    ' Five parts return in this order: reference date, empresa, linha, periodo and
                    ' lotação. The period code passes through Val and the lotação through Trim
                    ' before the mapping.
                    glbItemSelect = VerificaLinhaPeriodoCorr(VB6Methods.Str6(snpPessoa("DtRefPeriodo").Value), _
                                                               snpPessoa("cdEmpresaTransp").Value, _
                                                               snpPessoa("cdLinhaTransp").Value, _
                                                               Val(snpPessoa("CdPeriodoTransp").Value), _
                                                               Trim(snpPessoa("cdLotacao").Value))

                    glfRetorno = supRetiraRetorno()
                    glfDtRefPeriodo = glfRetorno
                    glfRetorno = supRetiraRetorno()
                    glfCdEmpresaTransp = glfRetorno
                    glfRetorno = supRetiraRetorno()
                    glfCdLinhaTransp = glfRetorno
                    glfRetorno = supRetiraRetorno()
                    glfCdPeriodoTransp = glfRetorno
                    glfRetorno = supRetiraRetorno()
                    glfCdLotacao = glfRetorno

                    ' The destination check uses the mapped date, empresa and linha, but the
                    ' source periodo and lotação.
                    glfMsg = ProcuraLinhaPeriodoDestino(glfDtRefPeriodo, _
                                                         glfCdEmpresaTransp, _
                                                         glfCdLinhaTransp, _
                                                         snpPessoa("CdPeriodoTransp").Value, _
                                                         snpPessoa("cdLotacao").Value)

                    If glfMsg = "" Then
                        glfMsg = "Linha Período de Transporte não Cadastrada: " & glfDtRefPeriodo & " " & _
                                                                                  glfCdEmpresaTransp & " " & _
                                                                                  glfCdLinhaTransp & " " & _
                                                                                  snpPessoa("CdPeriodoTransp").Value & " " & _
                                                                                  snpPessoa("cdLotacao").Value
                        CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                    End If

                    If Not glfIdTeveOcorrencia Then
                        glfNrProcedimento = 108

                        ' The UPDATE is keyed on all five source fields plus InSentido, so rows
                        ' that differ only in direction are rewritten separately. Both dates use
                        ' the same mm/dd/yyyy pattern.
                        If (glfCdEmpresaTransp <> snpPessoa("cdEmpresaTransp").Value Or _
                           glfCdLinhaTransp <> snpPessoa("cdLinhaTransp").Value Or _
                           glfCdPeriodoTransp <> snpPessoa("CdPeriodoTransp").Value) And glfCdEmpresaTransp > 0 Then
                            gsSQL = "UPDATE " & glfNomeWork & vbNewLine & _
                                    "SET DtRefPeriodo = '" & VB6Methods.Format6(glfDtRefPeriodo, "mm/dd/yyyy", 0, 0) & "'" & vbNewLine & _
                                    "	,CdEmpresaTransp = " & glfCdEmpresaTransp & vbNewLine & _
                                    "	,CdLinhaTransp = " & glfCdLinhaTransp & vbNewLine & _
                                    "	,CdPeriodoTransp = " & glfCdPeriodoTransp & vbNewLine & _
                                    "	,CdLotacao = '" & glfCdLotacao & "'" & vbNewLine & _
                                    "WHERE DtRefPeriodo = '" & VB6Methods.Format6(snpPessoa("DtRefPeriodo").Value, "mm/dd/yyyy", 0, 0) & "'" & vbNewLine & _
                                    "	AND CdLotacao = '" & snpPessoa("cdLotacao").Value & "'" & vbNewLine & _
                                    "	AND CdEmpresaTransp = " & snpPessoa("cdEmpresaTransp").Value & vbNewLine & _
                                    "	AND CdLinhaTransp = " & snpPessoa("cdLinhaTransp").Value & vbNewLine & _
                                    "	AND CdPeriodoTransp = " & snpPessoa("CdPeriodoTransp").Value & vbNewLine & _
                                    "	AND InSentido = '" & snpPessoa("InSentido").Value & "'"
                            If Not supCreateRecordset(gsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then GoTo finalTabela
                        End If
                    End If
                    snpPessoa.MoveNext()
                Loop

                If glfIdTeveOcorrencia <> 0 Then
                    snpPessoa.Close()
                Else
                    snpPessoa.Close()

                    glfNrProcedimento = 109

                    gsSQL = "SELECT * FROM " & glfNomeWork
                    If Not supCreateRecordset(gsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_snapShot, glbPlataforma, snpPessoa) Then GoTo finalTabela

                    If snpPessoa.EOF = False Then

                        glfMsg = "Registros na tabela Movimento Transporte: " & snpPessoa.RecordCount
                        CarregaResumo(glfCdMatricula, glfSqContrato, "0", "0")

                    End If

                    If OptAtualizar.Value = True Then
                        glfNrProcedimento = 110
                        gsSQL = "DELETE" & vbNewLine & _
                                "FROM MovimentoTransporte" & vbNewLine & _
                                "WHERE CdMatricula = " & glfMatriculaNova & vbNewLine & _
                                "	AND sqContrato = " & glfSqContratoDestino
                        If Not supCreateRecordset(gsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then GoTo finalTabela
                        Do Until snpPessoa.EOF
                            gsSQL = MontaInsert(snpPessoa, "MovimentoTransporte")

                            If Not supCreateRecordset(gsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then GoTo finalTabela
                            snpPessoa.MoveNext()
                        Loop
                    End If

                    snpPessoa.Close()
                End If
            End If
        End If
' Every path out of the transport sections ends here, so the work table is always dropped before
' Beneficiario.
ProximaTabela100:
        glfNrProcedimento = 111

        gsSQL = "DROP TABLE " & glfNomeWork
        supCreateRecordset(gsSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma)

        'Beneficiário -----------------------------------------------------------------------------------------------------------------

        glfNrProcedimento = 112

        glfIdTeveOcorrencia = 0
        gsSQL = "SELECT *" & vbNewLine & _
                "FROM Beneficiario" & vbNewLine & _
                "WHERE cdMatricula = " & glfCdMatricula & vbNewLine & _
                "	AND SqContrato = " & glfSqContrato
        If Not supCreateRecordset(gsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_snapShot, glbPlataforma, snpPessoa) Then GoTo finalTabela
        If snpPessoa.EOF = True Then
            snpPessoa.Close()
        Else
            glfNrProcedimento = 113
            pnlAviso.Caption = "Beneficiário"
            pnlAviso.Refresh()

            gsSQL = "SELECT Beneficiario.*" & vbNewLine & _
                  "INTO " & NomeDatabaseGPWork & ".DBO." & glfNomeWork & vbNewLine & _
                  "FROM Beneficiario" & vbNewLine & _
                  "WHERE CdMatricula = " & glfCdMatricula & vbNewLine & _
                  "	AND sqContrato = " & glfSqContrato
            If Not supCreateRecordset(gsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then
                snpPessoa.Close()
                GoTo finalTabela
            End If

            glfNrProcedimento = 114
            gsSQL = "UPDATE " & glfNomeWork & vbNewLine & _
                    "SET CdMatricula = " & glfMatriculaNova & vbNewLine & _
                    "	,sqContrato = " & glfSqContratoDestino
            If Not supCreateRecordset(gsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then
                snpPessoa.Close()
                GoTo finalTabela
            End If

            ' Each beneficiary row maps its own logradouro and bairro from its own country, state
            ' and city, then its three verbas. Any missing destination code records an occurrence.
            Do Until snpPessoa.EOF
                glfNrProcedimento = 115

                If Val(snpPessoa("cdLogradouro").Value) > 0 Then
                    glfCdLogradouro = VerificaLogradouroCorr(snpPessoa("cdPais").Value, snpPessoa("cdUF").Value, snpPessoa("cdMunicipio").Value, snpPessoa("cdLogradouro").Value)
                    glfMsg = ProcuraLogradouroDestino(snpPessoa("cdPais").Value, snpPessoa("cdUF").Value, snpPessoa("cdMunicipio").Value, glfCdLogradouro)
                    If glfMsg = "" Then
                        glfMsg = "Logradouro Beneficiário não Cadastrado: " & snpPessoa("cdPais").Value & " " & snpPessoa("cdUF").Value & " " & snpPessoa("cdMunicipio").Value & " " & snpPessoa("cdLogradouro").Value
                        CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                    End If
                End If

                glfNrProcedimento = 116
                If Val(snpPessoa("cdBairro").Value) > 0 Then
                    glfCdBairro = VerificaBairroCorr(snpPessoa("cdPais").Value, snpPessoa("cdUF").Value, snpPessoa("cdMunicipio").Value, snpPessoa("cdBairro").Value)
                    glfMsg = ProcuraBairroDestino(snpPessoa("cdPais").Value, snpPessoa("cdUF").Value, snpPessoa("cdMunicipio").Value, glfCdBairro)
                    If glfMsg = "" Then
                        glfMsg = "Bairro Beneficiário não Cadastrado = " & snpPessoa("cdPais").Value & " " & snpPessoa("cdUF").Value & " " & snpPessoa("cdMunicipio").Value & " " & snpPessoa("cdBairro").Value
                        CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                    End If
                End If


                glfNrProcedimento = 117
                If Val(snpPessoa("cdVerba").Value) > 0 Then
                    glfCdVerba = VerificaVerbaCorr(snpPessoa("cdVerba").Value)
                    glfMsg = ProcuraVerbaDestino(glfCdVerba)

                    If glfMsg = "" Then
                        glfMsg = "Verba não Cadastrada: " & glfCdVerba
                        CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                    End If
                End If

                glfNrProcedimento = 118
                If Val(snpPessoa("cdVerbaFerias").Value) > 0 Then
                    glfCdverba1 = VerificaVerbaCorr(snpPessoa("cdVerbaFerias").Value)
                    glfMsg = ProcuraVerbaDestino(glfCdverba1)

                    If glfMsg = "" Then
                        glfMsg = "Verba não Cadastrada: " & glfCdverba1
                        CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                    End If
                End If

                glfNrProcedimento = 119
                If Val(snpPessoa("cdVerba13Slr").Value) > 0 Then
                    glfCdVerba2 = VerificaVerbaCorr(snpPessoa("cdVerba13Slr").Value)
                    glfMsg = ProcuraVerbaDestino(glfCdVerba2)

                    If glfMsg = "" Then
                        glfMsg = "Verba não Cadastrada: " & glfCdVerba2
                        CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                    End If
                End If

                If Not glfIdTeveOcorrencia Then
                    glfNrProcedimento = 120
                    ' The five mapped codes are written back to the work row that matches this
                    ' row's pension type, beneficiary and three source verbas.
                    gsSQL = "UPDATE " & glfNomeWork & vbNewLine & _
                            "SET CdLogradouro = " & glfCdLogradouro & vbNewLine & _
                            "	,CdBairro = " & glfCdBairro & vbNewLine & _
                            "	,cdVerbaFerias = " & glfCdverba1 & vbNewLine & _
                            "	,cdVerba13Slr = " & glfCdVerba2 & vbNewLine & _
                            "	,CdVerba = " & glfCdVerba & vbNewLine & _
                            "WHERE TpPensao = " & snpPessoa("tpPensao").Value & vbNewLine & _
                            "	AND CdBeneficiario = " & snpPessoa("cdBeneficiario").Value & vbNewLine & _
                            "	AND CdVerba = " & snpPessoa("cdVerba").Value & vbNewLine & _
                            "	AND cdVerbaFerias = " & snpPessoa("cdVerbaFerias").Value & vbNewLine & _
                            "	AND cdVerba13Slr = " & snpPessoa("cdVerba13Slr").Value

                    If Not supCreateRecordset(gsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then
                        snpPessoa.Close()
                        GoTo finalTabela
                    End If
                End If
                snpPessoa.MoveNext()
            Loop
            If glfIdTeveOcorrencia <> 0 Then
                snpPessoa.Close()
            Else
                snpPessoa.Close()

                glfNrProcedimento = 121

                gsSQL = "SELECT * FROM " & glfNomeWork
                If Not supCreateRecordset(gsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_snapShot, glbPlataforma, snpPessoa) Then GoTo finalTabela

                If snpPessoa.EOF = False Then

                    glfMsg = "Registros na tabela Beneficiário: " & snpPessoa.RecordCount
                    CarregaResumo(glfCdMatricula, glfSqContrato, "0", "0")

                End If

                If OptAtualizar.Value = True Then

                    glfNrProcedimento = 122
                    gsSQL = "DELETE" & vbNewLine & _
                            "FROM Beneficiario" & vbNewLine & _
                            "WHERE CdMatricula = " & glfMatriculaNova & vbNewLine & _
                            "	AND sqContrato = " & glfSqContratoDestino
                    If Not supCreateRecordset(gsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then GoTo finalTabela
                    Do Until snpPessoa.EOF
                        gsSQL = MontaInsert(snpPessoa, "Beneficiario")

                        If Not supCreateRecordset(gsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then GoTo finalTabela

                        snpPessoa.MoveNext()
                    Loop
                End If
                snpPessoa.Close()
            End If
        End If

        glfNrProcedimento = 123
        gsSQL = "DROP TABLE " & glfNomeWork
        supCreateRecordset(gsSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma)

        'Histórico Cedência ---------------------------------------------------------------------------------------------------------

        glfNrProcedimento = 124

        glfIdTeveOcorrencia = 0
        gsSQL = "SELECT *" & vbNewLine & _
                "FROM HistoricoCedencia" & vbNewLine & _
                "WHERE cdMatricula = " & glfCdMatricula & vbNewLine & _
                "	AND SqContrato = " & glfSqContrato
        If Not supCreateRecordset(gsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_snapShot, glbPlataforma, snpPessoa) Then GoTo finalTabela

        If snpPessoa.EOF = True Then
            snpPessoa.Close()
        Else
            glfNrProcedimento = 125
            pnlAviso.Caption = "Histórico Cedência"
            pnlAviso.Refresh()

            gsSQL = "SELECT HistoricoCedencia.*" & vbNewLine & _
                  "INTO " & NomeDatabaseGPWork & ".DBO." & glfNomeWork & vbNewLine & _
                  "FROM HistoricoCedencia" & vbNewLine & _
                  "WHERE CdMatricula = " & glfCdMatricula & vbNewLine & _
                  "	AND sqContrato = " & glfSqContrato
            If Not supCreateRecordset(gsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then
                snpPessoa.Close()
                GoTo finalTabela
            End If

            glfNrProcedimento = 126
            gsSQL = "UPDATE " & glfNomeWork & vbNewLine & _
                    "SET CdMatricula = " & glfMatriculaNova & vbNewLine & _
                    "	,sqContrato = " & glfSqContratoDestino
            If Not supCreateRecordset(gsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then
                snpPessoa.Close()
                GoTo finalTabela
            End If
            glfNrProcedimento = 127

            Do Until snpPessoa.EOF
                ' glfCdLocal is reset for each row, so a row without a local origin does not reuse
                ' the previous row's value.
                glfCdLocal = 0
                glfNrProcedimento = 128
                If Not IsNull(snpPessoa("cdLocalOrigem").Value) Then
                    If Val(snpPessoa("cdLocalOrigem").Value) > 0 Then
                        glfCdLocal = Val(snpPessoa("cdLocalOrigem").Value)
                        glfCdLocal = VerificaLocalCorr(glfCdLocal)
                        glfMsg = ProcuraLocalDestino(glfCdLocal)
                        If glfMsg = "" Then

                            If Val(mskCdLocal.Text) > 0 Then
                                glfCdLocal = Val(mskCdLocal.Text)
                                glfMsg = "Local Origem(Histórico Cedência) não Cadastrado: " & snpPessoa("cdLocalOrigem").Value & " Adotado=" & glfCdLocal
                                CarregaAdvertencia(glfCdMatricula, glfSqContrato)
                            Else
                                glfMsg = "Local Origem(Histórico Cedência) não Cadastrado: " & snpPessoa("cdLocalOrigem").Value
                                CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                            End If
                        End If
                    End If
                End If

                glfNrProcedimento = 129
                ' glfCdFilial holds the mapped local of cedência here. It is translated with
                ' VerificaFilialCorr but checked with ProcuraLocalDestino, and it shares the
                ' mskCdLocal fallback with the origin.
                glfCdFilial = 0

                If Not IsNull(snpPessoa("cdlocalcedencia").Value) Then
                    If Val(snpPessoa("cdlocalcedencia").Value) > 0 Then
                        glfCdFilial = snpPessoa("cdlocalcedencia").Value
                        glfCdFilial = VerificaFilialCorr(glfCdFilial)
                        glfMsg = ProcuraLocalDestino(glfCdFilial)

                        If glfMsg = "" Then
                            If Val(mskCdLocal.Text) > 0 Then
                                glfCdFilial = Val(mskCdLocal.Text)
                                glfMsg = "Local cedencia(Histórico Cedência) não Cadastrado: " & snpPessoa("cdlocalcedencia").Value & " Adotado=" & glfCdFilial
                                CarregaAdvertencia(glfCdMatricula, glfSqContrato)
                            Else
                                glfMsg = "Local Cedencia(Histórico Cedência) não Cadastrado: " & snpPessoa("cdlocalcedencia").Value
                                CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                            End If
                        End If
                    End If
                End If

                glfNrProcedimento = 130
                ' The entidade is only checked for existence in the destination. Its code is never
                ' rewritten.
                If Not IsNull(snpPessoa("cdEntidade").Value) Then
                    If Val(snpPessoa("cdEntidade").Value) > 0 Then

                        glfMsg = ProcuraEntidadeDestino(snpPessoa("cdEntidade").Value)
                        If glfMsg = "" Then
                            glfMsg = "Entidade Externa Histórico Cedência não Cadastrado: " & snpPessoa("cdEntidade").Value
                            CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                        End If

                    End If
                End If

                glfNrProcedimento = 131
                If Not glfIdTeveOcorrencia Then
                    glfNrProcedimento = 132
                    ' The SET list adds a comma only when both parts are present. For example, a
                    ' local of 7 with a filial of 0 gives "UPDATE wrk SET cdLocalOrigem = 7 WHERE
                    ' ...".
                    If glfCdLocal > 0 Or glfCdFilial > 0 Then
                        gsSQL = "UPDATE " & glfNomeWork & " SET "
                        If glfCdLocal > 0 Then
                            gsSQL = gsSQL & "cdLocalOrigem = " & glfCdLocal
                            If glfCdFilial > 0 Then
                                gsSQL = gsSQL & ", "
                            End If
                        End If
                        If glfCdFilial > 0 Then
                            gsSQL = gsSQL & "cdLocalCedencia = " & glfCdFilial & " "
                        End If
                        gsSQL = gsSQL & " WHERE cdLocalOrigem = " & snpPessoa("cdLocalOrigem").Value
                        gsSQL = gsSQL & " AND cdLocalCedencia = " & snpPessoa("cdlocalcedencia").Value

                        If Not supCreateRecordset(gsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then
                            snpPessoa.Close()
                            GoTo finalTabela
                        End If
                    End If
                End If

                snpPessoa.MoveNext()
            Loop
            If glfIdTeveOcorrencia <> 0 Then
                snpPessoa.Close()
            Else
                snpPessoa.Close()
                glfNrProcedimento = 133
                gsSQL = "SELECT * FROM " & glfNomeWork
                If Not supCreateRecordset(gsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_snapShot, glbPlataforma, snpPessoa) Then GoTo finalTabela

                If snpPessoa.EOF = False Then

                    glfMsg = "Registros na tabela Histórico Cedência: " & snpPessoa.RecordCount
                    CarregaResumo(glfCdMatricula, glfSqContrato, "0", "0")

                End If

                If OptAtualizar.Value = True Then
                    glfNrProcedimento = 134
                    gsSQL = "DELETE" & vbNewLine & _
                            "FROM HistoricoCedencia" & vbNewLine & _
                            "WHERE CdMatricula = " & glfMatriculaNova & vbNewLine & _
                            "	AND sqContrato = " & glfSqContratoDestino
                    If Not supCreateRecordset(gsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then GoTo finalTabela
                    Do Until snpPessoa.EOF
                        gsSQL = MontaInsert(snpPessoa, "HistoricoCedencia")

                        If Not supCreateRecordset(gsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then GoTo finalTabela

                        snpPessoa.MoveNext()
                    Loop
                End If
                snpPessoa.Close()
            End If
        End If
        glfNrProcedimento = 135

        ' HistoricoFaixaTempo and HistoricoFaixaTempoConcessao are copied only when OptLegal is
        ' off. MovimentoFaixaTempo is copied regardless.
        If OptLegal.Value = False Then

            gsSQL = "DROP TABLE " & glfNomeWork
            supCreateRecordset(gsSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma)

            glfNrProcedimento = 136
            glfIdTeveOcorrencia = 0
            gsSQL = "SELECT *" & vbNewLine & _
                    "FROM HistoricoFaixaTempo" & vbNewLine & _
                    "WHERE cdMatricula = " & glfCdMatricula & vbNewLine & _
                    "	AND SqContrato = " & glfSqContrato
            If Not supCreateRecordset(gsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_snapShot, glbPlataforma, snpPessoa) Then GoTo finalTabela

            If snpPessoa.EOF = True Then
                snpPessoa.Close()
            Else
                glfNrProcedimento = 137
                pnlAviso.Caption = "Histórico Faixa Tempo"
                pnlAviso.Refresh()

                gsSQL = "SELECT HistoricoFaixaTempo.*" & vbNewLine & _
                      "INTO " & NomeDatabaseGPWork & ".DBO." & glfNomeWork & vbNewLine & _
                      "FROM HistoricoFaixaTempo" & vbNewLine & _
                      "WHERE CdMatricula = " & glfCdMatricula & vbNewLine & _
                      "	AND sqContrato = " & glfSqContrato
                If Not supCreateRecordset(gsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then
                    snpPessoa.Close()
                    GoTo finalTabela
                End If

                glfNrProcedimento = 138
                gsSQL = "UPDATE " & glfNomeWork & vbNewLine & _
                        "SET CdMatricula = " & glfMatriculaNova & vbNewLine & _
                        "	,sqContrato = " & glfSqContratoDestino
                If Not supCreateRecordset(gsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then
                    snpPessoa.Close()
                    GoTo finalTabela
                End If
                ' glfCdFilial is reused to hold faixa codes and is cleared once before the loop,
                ' not per row.
                glfCdFilial = 0
                glfNrProcedimento = 139
                Do Until snpPessoa.EOF
                    glfNrProcedimento = 140

                    ' A positive cdFaixa is translated with VerificaTempoCorr and must exist in
                    ' the destination. The work rows with the old code are rewritten only while no
                    ' occurrence has been raised.
                    If Not IsNull(snpPessoa("cdFaixa").Value) Then
                        If Val(snpPessoa("cdFaixa").Value) > 0 Then
                            glfCdFilial = snpPessoa("cdFaixa").Value
                            glfCdFilial = VerificaTempoCorr(glfCdFilial)
                            glfMsg = ProcuraFaixaTempoDestino(glfCdFilial)
                            If glfMsg = "" Then
                                glfMsg = "Faixa Tempo no Historico Faixa não Cadastrada: " & glfCdFilial
                                CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                            End If
                        End If
                    End If

                    glfNrProcedimento = 141
                    If Not glfIdTeveOcorrencia Then
                        If glfCdFilial <> snpPessoa("cdFaixa").Value And glfCdFilial > 0 Then
                            gsSQL = "UPDATE " & glfNomeWork & vbNewLine & _
                                    "SET cdFaixa = " & glfCdFilial & vbNewLine & _
                                    "WHERE cdFaixa = " & snpPessoa("cdFaixa").Value
                            If Not supCreateRecordset(gsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then
                                snpPessoa.Close()
                                GoTo finalTabela
                            End If
                        End If
                    End If
                    snpPessoa.MoveNext()
                Loop

                If glfIdTeveOcorrencia <> 0 Then
                    snpPessoa.Close()
                Else
                    snpPessoa.Close()

                    glfNrProcedimento = 142
                    gsSQL = "SELECT * FROM " & glfNomeWork
                    If Not supCreateRecordset(gsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_snapShot, glbPlataforma, snpPessoa) Then GoTo finalTabela

                    If snpPessoa.EOF = False Then

                        glfMsg = "Registros na tabela Histórico Faixa Tempo: " & snpPessoa.RecordCount
                        CarregaResumo(glfCdMatricula, glfSqContrato, "0", "0")

                    End If

                    If OptAtualizar.Value = True Then

                        glfNrProcedimento = 143
                        gsSQL = "DELETE" & vbNewLine & _
                                "FROM HistoricoFaixaTempo" & vbNewLine & _
                                "WHERE CdMatricula = " & glfMatriculaNova & vbNewLine & _
                                "	AND sqContrato = " & glfSqContratoDestino
                        If Not supCreateRecordset(gsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then GoTo finalTabela
                        Do Until snpPessoa.EOF
                            gsSQL = MontaInsert(snpPessoa, "HistoricoFaixaTempo")

                            If Not supCreateRecordset(gsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then GoTo finalTabela

                            snpPessoa.MoveNext()
                        Loop
                    End If
                    snpPessoa.Close()
                End If
            End If

        End If
        glfNrProcedimento = 144
        ' This DROP runs whether or not OptLegal skipped the section above.
        gsSQL = "DROP TABLE " & glfNomeWork
        supCreateRecordset(gsSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma)

        '***************************************************Movimento Faixa Tempo ***********************************************************
        glfNrProcedimento = 145
        glfIdTeveOcorrencia = 0
        gsSQL = "SELECT *" & vbNewLine & _
                "FROM MovimentoFaixaTempo" & vbNewLine & _
                "WHERE cdMatricula = " & glfCdMatricula & vbNewLine & _
                "	AND SqContrato = " & glfSqContrato
        If Not supCreateRecordset(gsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_snapShot, glbPlataforma, snpPessoa) Then GoTo finalTabela

        If snpPessoa.EOF = True Then
            snpPessoa.Close()
        Else
            glfNrProcedimento = 146
            pnlAviso.Caption = "Movimento Faixa Tempo"
            pnlAviso.Refresh()

            gsSQL = "SELECT MovimentoFaixaTempo.*" & vbNewLine & _
                  "INTO " & NomeDatabaseGPWork & ".DBO." & glfNomeWork & vbNewLine & _
                  "FROM MovimentoFaixaTempo" & vbNewLine & _
                  "WHERE CdMatricula = " & glfCdMatricula & vbNewLine & _
                  "	AND sqContrato = " & glfSqContrato
            If Not supCreateRecordset(gsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then
                snpPessoa.Close()
                GoTo finalTabela
            End If

            glfNrProcedimento = 147
            gsSQL = "UPDATE " & glfNomeWork & vbNewLine & _
                    "SET CdMatricula = " & glfMatriculaNova & vbNewLine & _
                    "	,sqContrato = " & glfSqContratoDestino
            If Not supCreateRecordset(gsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then
                snpPessoa.Close()
                GoTo finalTabela
            End If
            glfCdFilial = 0
            glfNrProcedimento = 148

            ' The faixa mapping and rewrite follow the same rule as in HistoricoFaixaTempo.
            Do Until snpPessoa.EOF
                glfNrProcedimento = 149

                If Not IsNull(snpPessoa("cdFaixa").Value) Then
                    If Val(snpPessoa("cdFaixa").Value) > 0 Then
                        glfCdFilial = snpPessoa("cdFaixa").Value
                        glfCdFilial = VerificaTempoCorr(glfCdFilial)
                        glfMsg = ProcuraFaixaTempoDestino(glfCdFilial)
                        If glfMsg = "" Then
                            glfMsg = "Faixa Tempo Movimento Faixa Tempo não Cadastrada: " & glfCdFilial
                            CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                        End If
                    End If
                End If

                glfNrProcedimento = 150
                If Not glfIdTeveOcorrencia Then
                    If glfCdFilial <> snpPessoa("cdFaixa").Value And glfCdFilial > 0 Then
                        gsSQL = "UPDATE " & glfNomeWork & vbNewLine & _
                                "SET cdFaixa = " & glfCdFilial & vbNewLine & _
                                "WHERE cdFaixa = " & snpPessoa("cdFaixa").Value
                        If Not supCreateRecordset(gsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then
                            snpPessoa.Close()
                            GoTo finalTabela
                        End If
                    End If
                End If
                snpPessoa.MoveNext()
            Loop

            If glfIdTeveOcorrencia <> 0 Then
                snpPessoa.Close()
            Else
                snpPessoa.Close()
                glfNrProcedimento = 151
                gsSQL = "SELECT * FROM " & glfNomeWork
                If Not supCreateRecordset(gsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_snapShot, glbPlataforma, snpPessoa) Then GoTo finalTabela

                If snpPessoa.EOF = False Then

                    glfMsg = "Registros na Tabela Movimento Faixa Tempo: " & snpPessoa.RecordCount
                    CarregaResumo(glfCdMatricula, glfSqContrato, "0", "0")

                End If

                If OptAtualizar.Value = True Then
                    glfNrProcedimento = 152
                    gsSQL = "DELETE" & vbNewLine & _
                            "FROM MovimentoFaixaTempo" & vbNewLine & _
                            "WHERE CdMatricula = " & glfMatriculaNova & vbNewLine & _
                            "	AND sqContrato = " & glfSqContratoDestino
                    If Not supCreateRecordset(gsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then GoTo finalTabela
                    Do Until snpPessoa.EOF
                        gsSQL = MontaInsert(snpPessoa, "MovimentoFaixaTempo")

                        If Not supCreateRecordset(gsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then GoTo finalTabela

                        snpPessoa.MoveNext()
                    Loop
                End If
                snpPessoa.Close()
            End If
        End If

        glfNrProcedimento = 153

        ' The concession history is gated by OptLegal, as the first faixa history is.
        If OptLegal.Value = False Then
            gsSQL = "DROP TABLE " & glfNomeWork
            supCreateRecordset(gsSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma)

            '***************************************************Histórico Faixa Tempo Concessao ***********************************************************
            glfNrProcedimento = 154
            glfIdTeveOcorrencia = 0
            gsSQL = "SELECT *" & vbNewLine & _
                    "FROM HistoricoFaixaTempoConcessao" & vbNewLine & _
                    "WHERE cdMatricula = " & glfCdMatricula & vbNewLine & _
                    "	AND SqContrato = " & glfSqContrato
            If Not supCreateRecordset(gsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_snapShot, glbPlataforma, snpPessoa) Then GoTo finalTabela

            If snpPessoa.EOF = True Then
                snpPessoa.Close()
            Else
                glfNrProcedimento = 155
                pnlAviso.Caption = "Histórico Faixa Tempo Concessao"
                pnlAviso.Refresh()

                gsSQL = "SELECT HistoricoFaixaTempoConcessao.*" & vbNewLine & _
                      "INTO " & NomeDatabaseGPWork & ".DBO." & glfNomeWork & vbNewLine & _
                      "FROM HistoricoFaixaTempoConcessao" & vbNewLine & _
                      "WHERE CdMatricula = " & glfCdMatricula & vbNewLine & _
                      "	AND sqContrato = " & glfSqContrato
                If Not supCreateRecordset(gsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then
                    snpPessoa.Close()
                    GoTo finalTabela
                End If
                glfNrProcedimento = 156

                gsSQL = "UPDATE " & glfNomeWork & vbNewLine & _
                        "SET CdMatricula = " & glfMatriculaNova & vbNewLine & _
                        "	,sqContrato = " & glfSqContratoDestino
                If Not supCreateRecordset(gsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then
                    snpPessoa.Close()
                    GoTo finalTabela
                End If
                glfCdFilial = 0
                glfNrProcedimento = 157
                ' Same faixa translation and rewrite as the two sections before.
                Do Until snpPessoa.EOF
                    glfNrProcedimento = 158
                    If Not IsNull(snpPessoa("cdFaixa").Value) Then
                        If Val(snpPessoa("cdFaixa").Value) > 0 Then
                            glfCdFilial = snpPessoa("cdFaixa").Value
                            glfCdFilial = VerificaTempoCorr(glfCdFilial)
                            glfMsg = ProcuraFaixaTempoDestino(glfCdFilial)
                            If glfMsg = "" Then
                                glfMsg = "Faixa Tempo no Historico não Cadastrada: " & glfCdFilial
                                CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                            End If
                        End If
                    End If

                    glfNrProcedimento = 159
                    If Not glfIdTeveOcorrencia Then
                        If glfCdFilial <> snpPessoa("cdFaixa").Value And glfCdFilial > 0 Then
                            gsSQL = "UPDATE " & glfNomeWork & vbNewLine & _
                                    "SET cdFaixa = " & glfCdFilial & vbNewLine & _
                                    "WHERE cdFaixa = " & snpPessoa("cdFaixa").Value
                            If Not supCreateRecordset(gsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then
                                snpPessoa.Close()
                                GoTo finalTabela
                            End If
                        End If
                    End If
                    snpPessoa.MoveNext()
                Loop

                If glfIdTeveOcorrencia <> 0 Then
                    snpPessoa.Close()
                Else
                    snpPessoa.Close()
                    glfNrProcedimento = 160
                    gsSQL = "SELECT * FROM " & glfNomeWork
                    If Not supCreateRecordset(gsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_snapShot, glbPlataforma, snpPessoa) Then GoTo finalTabela

                    If snpPessoa.EOF = False Then

                        glfMsg = "Registros na tabela Histórico Faixa Tempo Concessao: " & snpPessoa.RecordCount
                        CarregaResumo(glfCdMatricula, glfSqContrato, "0", "0")

                    End If
                    glfNrProcedimento = 161
                    If OptAtualizar.Value = True Then
                        glfNrProcedimento = 162
                        gsSQL = "DELETE" & vbNewLine & _
                                "FROM HistoricoFaixaTempoConcessao" & vbNewLine & _
                                "WHERE CdMatricula = " & glfMatriculaNova & vbNewLine & _
                                "	AND sqContrato = " & glfSqContratoDestino
                        If Not supCreateRecordset(gsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then GoTo finalTabela
                        Do Until snpPessoa.EOF
                            gsSQL = MontaInsert(snpPessoa, "HistoricoFaixaTempoConcessao")

                            If Not supCreateRecordset(gsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma) Then GoTo finalTabela

                            snpPessoa.MoveNext()
                        Loop
                    End If
                    snpPessoa.Close()
                End If
            End If

        End If

        glfNrProcedimento = 163
        gsSQL = "DROP TABLE " & glfNomeWork
        ' The last DROP leaves no work table behind after a normal run.
        supCreateRecordset(gsSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.TR_SQLPassThrough, glbPlataforma)

        ' Exit Sub keeps a normal run from falling into finalTabela.
        Exit Sub

' Every checked failure jumps here. Both flags are raised, and glfNrProcedimento keeps the number
' of the stage reached.
finalTabela:
        glfIdTeveOcorrencia = True
        glfAbandona = True

    End Sub


End Class
