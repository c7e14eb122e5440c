' Finds person rows that share a cdClone value with another person, and either lists them in a
' printed report or merges each group into one surviving person. The merge starts in
' SelecionaPessoa, which opens the Clon####.ger backup file through AbreClone and then calls
' SelecionaPessoaClone for each duplicated row. SelecionaPessoaClone keeps the person of the most
' recently admitted Funcionario row, moves related data to it through the Atualiza routines and
' reassigns the contracts. It then writes every other person's rows to the backup through
' SalvaDados before deleting them. ImportaDuplicada replays that backup by decoding it and running
' the stored INSERT statements, and Encode and Decode are the character-shift pair used on that
' file. The module-level snpPessoa, Loccdpessoa and locArquivo are shared between these routines,
' so the order SelecionaPessoa sets up must be kept.
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6Methods

Partial Module modDUPLI
    ''' <summary>
    ''' Current row of the duplicated-person list. SelecionaPessoaClone and every Atualiza routine
    ''' read its cdClone, so its position decides which group they work on.
    ''' </summary>
    Private snpPessoa As DAORecordset
    ''' <summary>
    ''' Every Pessoa row of the current clone group, walked at the end of the merge to back up and
    ''' delete each person other than the survivor.
    ''' </summary>
    Private snpPessoaClone As DAORecordset
    ''' <summary>
    ''' Funcionario rows of the current group, newest admission first, so the first row names the
    ''' survivor.
    ''' </summary>
    Private snpFuncionario As DAORecordset
    ''' <summary>
    ''' Rows read by AtualizaDependenteVerba, one per dependent benefit still tied to a
    ''' non-surviving person of the group.
    ''' </summary>
    Private snpDependenteVerba As DAORecordset
    Private snpBaseEncargos As DAORecordset

    ''' <summary>
    ''' cdPessoa of the survivor for the current group. It is reset to 0 at the start of each group
    ''' and is the target value written by every Atualiza routine.
    ''' </summary>
    Private Loccdpessoa As Double
    Private LoccdMatricula As Integer
    Private locsqContrato As Short
    ''' <summary>
    ''' File number shared across routines: AbreClone opens the backup, SalvaDados writes to it and
    ''' SelecionaPessoa closes it; ImportaDuplicada, MostraPessoasDuplicadas and
    ''' VerificaCriticasClone reuse the field for their own files.
    ''' </summary>
    Private locArquivo As Short

    ''' <summary>
    ''' Replays a backup written by the merge, running each saved INSERT against the company
    ''' database so deleted person rows come back.
    ''' </summary>
    Public Sub ImportaDuplicada()
        Dim locChave As String
        Dim locI As Double
        Dim pData As String

        InstanciaProgressoCria("Aguarde...", 0, False, "Importando dados", "", "", "", False)

        ' The name is built from the company code padded to four digits, e.g. company 7 gives
        ' Clon0007.ger, the same name AbreClone writes; a missing file ends the routine before
        ' anything is opened.
        If Dir6("Clon" & Format6(glbCdEmpresa, "0000", 0, 0) & ".ger", FileAttribute.Normal) = "" Then
            supSMsgBox("ArquivoClon" & Format6(glbCdEmpresa, "0000", 0, 0) & ".ger não encontrado!", 48)
            InstanciaProgressoDestroi()
            Exit Sub
        End If

        'ABRIR ARQUIVO
        locArquivo = FreeFile6(0)
        FileOpen6(locArquivo, "Clon" & Format6(glbCdEmpresa, "0000", 0, 0) & ".ger", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

        ' The first line must decode to the header AbreClone wrote. InStr is used instead of
        ' equality because that header ends with the time it was written.
        pData = FileLineInput6(locArquivo)
        pData = Decode(pData)
        If InStr(pData, "GPcetil - Arquivo do Processo Pessoa Duplicada - ") = 0 Then
            supSMsgBox("Arquivo Inválido", 48)
            FileClose6(locArquivo)
            InstanciaProgressoDestroi()
            Exit Sub
        End If

        locChave = ""
        locI = 0
        ' Decoded lines are appended to locChave until one holds the @Fim@ marker that SalvaDados
        ' puts after each statement. A statement can span several physical lines because some
        ' characters shift onto line-break codes, e.g. code 225 encodes to 10.
        While Not EOF6(locArquivo)
            locI = locI + 1
            ' The counter shown counts physical lines read, not statements.
            InstanciaProgressoCria("Aguarde...", 0, False, "Importando" & locI, "", "", "", False)

            pData = FileLineInput6(locArquivo)
            pData = Decode(pData)
            If InStr(pData, "@Fim@") > 0 Then
                ' Only the text before the marker completes the statement; anything after it on
                ' the same line is dropped.
                locChave = locChave & Mid(pData, 1, InStr(pData, "@Fim@") - 1)
                ' A statement that fails is skipped and reading goes on with the next one.
                If Not supCreateRecordset(locChave, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsRTAO, glbPlataforma) Then
                    'ABORTAR
                End If
                locChave = ""
            Else
                locChave = locChave & pData
            End If
        End While

        FileClose6(locArquivo)

        InstanciaProgressoDestroi()
    End Sub

#Region "Listagem Pessoas Duplicadas"
    ''' <summary>
    ''' Writes every duplicated person and each of their contracts as fixed-width lines to
    ''' Duplo.txt, then prints that file as a report through VerificaCriticasClone.
    ''' </summary>
    Public Sub MostraPessoasDuplicadas(ByVal PForm As VB6Form, ByVal dadosSelecaoFuncionario As Seleciona)
        Dim locStrCursor As String

        locStrCursor = ""

        InstanciaProgressoCria("Aguarde...", 0, False, "Listando Pessoas Duplicadas", "", "", "", False)

        glbSQL = "select * from pessoa z"
        glbSQL = glbSQL & " where "

        ' Late-bound access: the form passed in must expose a checkDependentes control
        ' implementing ISUCheckBox. When it is unchecked, persons with inDependente = -1 are left
        ' out.
        If Not CType(CObj(PForm).checkDependentes, ISUCheckBox).Checked Then
            glbSQL = glbSQL & "z.inDependente <> -1 AND "
        End If

        ' EXISTS keeps a person only when another row with a different cdPessoa has the same
        ' cdClone; a NULL cdClone never matches, because NULL = NULL is not true in SQL.
        glbSQL = glbSQL & "exists "
        glbSQL = glbSQL & " (select cdPessoa from Pessoa x"
        glbSQL = glbSQL & " where z.cdPessoa <> x.cdPessoa"
        glbSQL = glbSQL & " and z.cdClone = x.cdClone)"

        ' "A" sorts the list by name; any other value sorts it by person code.
        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            glbSQL = glbSQL & " order by nmPessoa"
        Else
            glbSQL = glbSQL & " order by cdPessoa"
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsOpenDynaset, glbPlataforma, snpPessoa) Then
            'ABORTAR
        Else

            ' Duplo.txt is created or overwritten on each run, which VerificaCriticasClone relies
            ' on when it measures and reads the file.
            locArquivo = FreeFile6(0)
            FileOpen6(locArquivo, "Duplo.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)


            locStrCursor = Space(132)
            While Not snpPessoa.EOF
                InstanciaProgressoCria("Aguarde...", 0, False, CStr(snpPessoa("nmFuncionario").Value), "", "", "", False)

                ' One output line per Funcionario contract of the person, oldest admission first.
                ' The result is read from glbSnapShot.
                glbSQL = "Select * from Pessoa, Funcionario"
                glbSQL = glbSQL & " Where Pessoa.cdPessoa = Funcionario.cdPessoa"
                glbSQL = glbSQL & " and Pessoa.cdPessoa = " & snpPessoa("cdPessoa").Value
                glbSQL = glbSQL & " order by dtAdmissao"

                ' When this query fails, a line with a different layout is written instead,
                ' holding only the word Item, the code, name, birth date and mother's name.
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsOpenDynaset, glbPlataforma) Then
                    ' A person with no Funcionario row gets the else branch: a single line with
                    ' matricula 0, empty admission and rescission dates, and the mother's name
                    ' taken from Pessoa.
                    If Not glbSnapShot.EOF Then
                        While Not glbSnapShot.EOF
                            ' Each line starts as 132 blanks and is filled at the same column
                            ' positions as the header built in VerificaCriticasClone. The
                            ' matricula uses "######-#", so 1234567 prints as 123456-7.
                            locStrCursor = Space(132)
                            'Código
                            supMontaLinha(locStrCursor, Format6(snpPessoa("cdPessoa").Value, "#", 0, 0), 10, "D", 1)
                            'Nome
                            supMontaLinha(locStrCursor, CStr(snpPessoa("nmFuncionario").Value), 30, "E", 12)
                            'Data Nascimento
                            supMontaLinha(locStrCursor, Format6(snpPessoa("DtNascimento").Value, "dd/mm/yyyy", 0, 0), 10, "D", 44)
                            'Matricula
                            supMontaLinha(locStrCursor, Format6(glbSnapShot("cdMatricula").Value, "######-#", 0, 0), 8, "D", 56)
                            'sqContrato
                            supMontaLinha(locStrCursor, Format6(glbSnapShot("sqContrato").Value, "##", 0, 0), 2, "E", 66)
                            'dtAdmissao
                            supMontaLinha(locStrCursor, Format6(glbSnapShot("dtAdmissao").Value, "dd/mm/yyyy", 0, 0), 10, "D", 70)
                            'dtRescisao
                            supMontaLinha(locStrCursor, Format6(glbSnapShot("dtRescisao").Value, "dd/mm/yyyy", 0, 0), 10, "D", 82)
                            'nmMae
                            supMontaLinha(locStrCursor, Mid(glbSnapShot("NmMae").Value, 1, 30), 30, "E", 94)


                            FilePrintLine6(locArquivo, locStrCursor)
                            glbSnapShot.MoveNext()
                        End While

                    Else
                        'Aposentados
                        'Código
                        supMontaLinha(locStrCursor, Format6(snpPessoa("cdPessoa").Value, "#", 0, 0), 10, "D", 1)
                        'Nome
                        supMontaLinha(locStrCursor, CStr(snpPessoa("nmFuncionario").Value), 30, "E", 12)
                        'Data Nascimento
                        supMontaLinha(locStrCursor, Format6(snpPessoa("DtNascimento").Value, "dd/mm/yyyy", 0, 0), 10, "D", 44)
                        'Matricula
                        supMontaLinha(locStrCursor, Format6((0), "########", 0, 0), 8, "D", 56)
                        'sqContrato
                        supMontaLinha(locStrCursor, Format6((0), "##", 0, 0), 2, "E", 66)
                        'dtAdmissao
                        supMontaLinha(locStrCursor, Format6((""), "dd/mm/yyyy", 0, 0), 10, "D", 70)
                        'dtRescisao
                        supMontaLinha(locStrCursor, Format6((""), "dd/mm/yyyy", 0, 0), 10, "D", 82)
                        'nmMae
                        supMontaLinha(locStrCursor, Mid(snpPessoa("NmMae").Value, 1, 30), 30, "E", 94)

                        FilePrintLine6(locArquivo, locStrCursor)
                    End If
                    ' glbSnapShot is closed only on the success path, since it was opened only
                    ' there.
                    glbSnapShot.Close()

                Else
                    'Só tem cadastro de empresas anteriores
                    locStrCursor = Space(132)

                    'Item
                    supMontaLinha(locStrCursor, "Item", 4, "D", 54)

                    'Codigo
                    supMontaLinha(locStrCursor, Format6(snpPessoa("cdPessoa").Value, "##########", 0, 0), 1, "D", 10)

                    'Nome
                    supMontaLinha(locStrCursor, CStr(snpPessoa("nmFuncionario").Value), 12, "E", 50)

                    'Data Nascimento
                    supMontaLinha(locStrCursor, Format6(snpPessoa("DtNascimento").Value, "dd/mm/yyyy", 0, 0), 52, "D", 10)

                    'Nome da Mãe
                    supMontaLinha(locStrCursor, Format6(snpPessoa("NmMae").Value, "dd/mm/yyyy", 0, 0), 100, "E", 30)


                    FilePrintLine6(locArquivo, locStrCursor)

                End If
                ' Advance to the next duplicated person; lines for one person therefore stay
                ' together in Duplo.txt.
                snpPessoa.MoveNext()
            End While
            snpPessoa.Close()
            ' The file must be closed here because VerificaCriticasClone reopens it by name for
            ' reading.
            FileClose6(locArquivo)

            InstanciaProgressoCria("Aguarde...", 0, False, "Verificando listagem", "", "", "", False)
            VerificaCriticasClone()

            InstanciaProgressoDestroi()
        End If
    End Sub
#End Region

#Region "Atualiza duplicadas"
    ''' <summary>
    ''' Entry point of the merge: lists every person in a duplicated group and merges the group of
    ''' each one.
    ''' </summary>
    Public Sub SelecionaPessoa()
        InstanciaProgressoCria("Aguarde...", 0, False, "Verificando Pessoas Duplicadas", "", "", "", False)

        glbSQL = "select cdPessoa, nmPessoa, cdClone from pessoa z"
        glbSQL = glbSQL & " where exists"
        glbSQL = glbSQL & " (select cdPessoa from Pessoa x"
        glbSQL = glbSQL & " where z.cdPessoa <> x.cdPessoa"
        glbSQL = glbSQL & " and z.cdClone = x.cdClone)"
        ' Sorting by cdClone keeps the members of a group next to each other in the loop.
        glbSQL = glbSQL & " order by cdClone"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsOpenDynaset, glbPlataforma, snpPessoa) Then
            'ABORTAR
        Else
            ' The backup file must be open before the loop, because SalvaDados writes into
            ' locArquivo while the merge deletes rows.
            AbreClone()

            While Not snpPessoa.EOF
                InstanciaProgressoCria("Aguarde...", 0, False, CStr(snpPessoa("NmPessoa").Value), "", "", "", False)
                ' Called with the person's code and 0 for every duplicated person, before that
                ' person's group is merged.
                Call DeletaFiltroResultadoPessoa(snpPessoa("cdPessoa").Value, 0)
                ' Runs the merge for the group of the current row. It is reached once for every
                ' member of the group, not once per group.
                SelecionaPessoaClone()

                snpPessoa.MoveNext()
            End While
            snpPessoa.Close()
            ' Closes the backup opened by AbreClone. Because AbreClone opens it for Output, each
            ' run replaces the previous backup.
            FileClose6(locArquivo) 'Fecha arquivo Clon

            InstanciaProgressoCria("Aguarde...", 0, False, "Atualização", "", "", "", False)
            InstanciaProgressoDestroi()
        End If
    End Sub

    ''' <summary>
    ''' Creates the backup file for the current company and writes its encoded header.
    ''' ImportaDuplicada checks this header before replaying anything.
    ''' </summary>
    Private Sub AbreClone()
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        'Abrindo o arquivo de Clon000
        locArquivo = FreeFile6(0)
        FileOpen6(locArquivo, "Clon" & Format6(glbCdEmpresa, "0000", 0, 0) & ".ger", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        ' The header ends with Now, so it differs on each run; ImportaDuplicada therefore looks
        ' only for the fixed prefix.
        Dim pData As String = "GPcetil - Arquivo do Processo Pessoa Duplicada - " & Now
        Dim pDepth As Short = 0
        ' pDepth is passed ByRef and starts at 0, so Encode uses its default shift of 40 and
        ' leaves the variable at 40.
        glbSQL = Encode(pData, pDepth)
        FilePrintLine6(locArquivo, glbSQL)
    End Sub

    ''' <summary>
    ''' Merges the group whose cdClone is in the current snpPessoa row. It chooses a survivor, moves
    ''' dependent data and contracts to it, logs the change, and backs up and deletes the other
    ''' persons.
    ''' </summary>
    Private Sub SelecionaPessoaClone()
        glbSQL = "Select * from Pessoa"
        ' cdClone is compared as a quoted text literal.
        glbSQL = glbSQL & " Where Pessoa.cdClone = '" & snpPessoa("cdClone").Value & "'"


        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsOpenDynaset, glbPlataforma) Then
            'ABORTAR
        Else
            Loccdpessoa = 0
            ' The clone keeps the group's rows available after glbSnapShot is closed and reused by
            ' the queries below.
            snpPessoaClone = glbSnapShot.Clone()
            glbSnapShot.Close()
            Dim vNmTabela As String = ""
            If snpPessoaClone.EOF = False Then
                ' Nothing is merged unless the group holds more than one person.
                If snpPessoaClone.RecordCount > 1 Then
                    glbSQL = "Select Funcionario.* from Pessoa, Funcionario"
                    glbSQL = glbSQL & " Where Pessoa.cdPessoa = Funcionario.cdPessoa"
                    glbSQL = glbSQL & " and Pessoa.cdClone = '" & snpPessoa("cdClone").Value & "'"
                    ' Descending admission order puts the newest contract first. If person 20 has
                    ' the later admission and person 10 the earlier, 20 survives and 10's data
                    ' moves to it.
                    glbSQL = glbSQL & " order by dtAdmissao Desc"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsOpenDynaset, glbPlataforma, snpFuncionario) Then
                        'ABORTAR
                        Exit Sub
                    Else
                        If snpFuncionario.EOF = False Then
                            ' A merge needs at least two contracts. When the group has one
                            ' Funcionario row or none, nothing is moved and no person is deleted.
                            If snpFuncionario.RecordCount > 1 Then
                                Loccdpessoa = snpFuncionario("cdPessoa").Value
                                ' Each pass starts after the first row, because that row already
                                ' belongs to the survivor.
                                snpFuncionario.MoveNext()
                                ' Each Atualiza routine updates the whole group by cdClone. The
                                ' first differing row does the work and later calls find little or
                                ' nothing left to move.
                                While Not snpFuncionario.EOF
                                    If snpFuncionario("cdPessoa").Value <> Loccdpessoa Then
                                        Call AtualizaDependenteVerba()
                                    End If
                                    snpFuncionario.MoveNext()
                                End While
                                ' Every pass rewinds and then skips the first row again before
                                ' walking the rest.
                                snpFuncionario.MoveFirst()

                                'Base de encargos
                                snpFuncionario.MoveNext()
                                While Not snpFuncionario.EOF
                                    If snpFuncionario("cdPessoa").Value <> Loccdpessoa Then
                                        Call AtualizaBaseEncargos()
                                    End If

                                    snpFuncionario.MoveNext()
                                End While
                                snpFuncionario.MoveFirst()

                                'EventoFuncional
                                snpFuncionario.MoveNext()
                                While Not snpFuncionario.EOF
                                    If snpFuncionario("cdPessoa").Value <> Loccdpessoa Then
                                        Call AtualizaEventoFuncional()
                                    End If

                                    snpFuncionario.MoveNext()
                                End While
                                snpFuncionario.MoveFirst()

                                'Atualiza HistoricoTempoServico
                                snpFuncionario.MoveNext()
                                While Not snpFuncionario.EOF
                                    If snpFuncionario("cdPessoa").Value <> Loccdpessoa Then
                                        Call AtualizaHistoricoTempoServico()
                                    End If

                                    snpFuncionario.MoveNext()
                                End While
                                snpFuncionario.MoveFirst()

                                'Atualiza HistoricoTempoServicoContr
                                snpFuncionario.MoveNext()
                                While Not snpFuncionario.EOF
                                    If snpFuncionario("cdPessoa").Value <> Loccdpessoa Then
                                        Call AtualizaHistoricoTempoServicoContr()
                                    End If

                                    snpFuncionario.MoveNext()
                                End While
                                snpFuncionario.MoveFirst()

                                'Atualiza Funcionario, insere dados em logCadastro e deleta tabelas
                                snpFuncionario.MoveNext()
                                ' Contracts are reassigned only after all the Atualiza passes.
                                ' Those routines find a non-survivor's rows by joining Pessoa to
                                ' Funcionario on cdPessoa, and a contract already pointing to the
                                ' survivor would no longer match.
                                While Not snpFuncionario.EOF
                                    If snpFuncionario("cdPessoa").Value <> Loccdpessoa Then
                                        ' The contract is addressed by its matricula and contract
                                        ' number. The result of this update is not checked.
                                        glbSQL = "UPDATE Funcionario set cdPessoa = " & Loccdpessoa
                                        glbSQL = glbSQL & " Where (cdMatricula = " & snpFuncionario("cdMatricula").Value
                                        glbSQL = glbSQL & " and sqContrato = " & snpFuncionario("sqContrato").Value & ")"
                                        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsRTAO, glbPlataforma)

                                        'Sabe a tabela LogCadastro
                                        glbSQL = "Select * from LogTabela where nmTabelaLog = 'FUNCIONARIO'"
                                        ' Looks up the log table code for FUNCIONARIO. If no row
                                        ' is found, vNmTabela keeps its earlier value, starting
                                        ' from an empty string.
                                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsOpenDynaset, glbPlataforma) Then
                                            'ABORTAR
                                            Exit Sub
                                        Else
                                            If Not glbSnapShot.EOF Then
                                                vNmTabela = glbSnapShot("cdTabelaLog").Value
                                            End If
                                        End If
                                        glbSnapShot.Close()

                                        'Grava a alteração de pessoaClone no cadastro de Funcionário feita anteriormente.
                                        glbSQL = "Insert into LogCadastro"
                                        glbSQL = glbSQL & " (cdTabela,nrCampo,dtAlteracao,hrAlteracao,dsAlteracao,"
                                        glbSQL = glbSQL & " dsChaveTabela,nmCampo,cdUsuario,nmUsuario,"
                                        glbSQL = glbSQL & " dsConteudoAnterior,dsConteudoAtual,dtCompetencia) "
                                        glbSQL = glbSQL & " values ("

                                        glbSQL = glbSQL & vNmTabela
                                        glbSQL = glbSQL & ", 1"
                                        ' Dates use Access-style # literals. The time gets three
                                        ' more digits from Timer6: 45296.125 formats to
                                        ' "45296.125" and Right takes "125".
                                        glbSQL = glbSQL & ", #" & Format6((Now), "mm/dd/yyyy", 0, 0) & "#"
                                        glbSQL = glbSQL & ", #" & Format6((Now), "HH:MM:SS", 0, 0) & ":" & Right(Format6((Timer6()), "#0.000", 0, 0), 3) & "#"

                                        glbSQL = glbSQL & ", 'EPD'"

                                        ' The key column holds matricula, contract and survivor
                                        ' separated by spaces, e.g. matricula 123, contract 1 and
                                        ' survivor 20 give '123 1 20'.
                                        glbSQL = glbSQL & ",'" & snpFuncionario("cdMatricula").Value & " " & snpFuncionario("sqContrato").Value & " " & Loccdpessoa & "'"
                                        glbSQL = glbSQL & ", """ & supDuplicaAspas("cdPessoa") & """"
                                        glbSQL = glbSQL & ", " & glbCdUsuario
                                        glbSQL = glbSQL & ", """ & supDuplicaAspas(glbParametro) & """"
                                        ' The previous value records the old person code and the
                                        ' current value the survivor's code.
                                        glbSQL = glbSQL & ", ' cdPessoa = " & snpFuncionario("cdPessoa").Value & "'"
                                        glbSQL = glbSQL & ", """ & supDuplicaAspas(CStr(Loccdpessoa)) & """"
                                        glbSQL = glbSQL & ", #" & Format6((glbDtRef), "mm/dd/yyyy", 0, 0) & "#"
                                        glbSQL = glbSQL & ")"

                                        ' On failure the same statement is rebuilt with a fresh
                                        ' Now and Timer6 and tried once more; a second failure
                                        ' leaves the routine.
                                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsRTAO, glbPlataforma) Then
                                            'ABORTAR
                                            glbSQL = "Insert into LogCadastro"
                                            glbSQL = glbSQL & " (cdTabela,nrCampo,dtAlteracao,hrAlteracao,dsAlteracao,"
                                            glbSQL = glbSQL & " dsChaveTabela,nmCampo,cdUsuario,nmUsuario,"
                                            glbSQL = glbSQL & " dsConteudoAnterior,dsConteudoAtual,dtCompetencia) "
                                            glbSQL = glbSQL & " values ("

                                            glbSQL = glbSQL & vNmTabela
                                            glbSQL = glbSQL & ", 1"
                                            glbSQL = glbSQL & ", #" & Format6((Now), "mm/dd/yyyy", 0, 0) & "#"
                                            glbSQL = glbSQL & ", #" & Format6((Now), "HH:MM:SS", 0, 0) & ":" & Right(Format6((Timer6()), "#0.000", 0, 0), 3) & "#"

                                            glbSQL = glbSQL & ", 'EPD'"

                                            glbSQL = glbSQL & ",'" & snpFuncionario("cdMatricula").Value & " " & snpFuncionario("sqContrato").Value & " " & Loccdpessoa & "'"
                                            glbSQL = glbSQL & ", """ & supDuplicaAspas("cdPessoa") & """"
                                            glbSQL = glbSQL & ", " & glbCdUsuario
                                            glbSQL = glbSQL & ", """ & supDuplicaAspas(glbParametro) & """"
                                            glbSQL = glbSQL & ", ' cdPessoa = " & snpFuncionario("cdPessoa").Value & "'"
                                            glbSQL = glbSQL & ", """ & supDuplicaAspas(CStr(Loccdpessoa)) & """"
                                            glbSQL = glbSQL & ", #" & Format6((glbDtRef), "mm/dd/yyyy", 0, 0) & "#"
                                            glbSQL = glbSQL & ")"
                                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsRTAO, glbPlataforma) Then
                                                'ABORTAR
                                                Exit Sub
                                            End If
                                        End If
                                    End If
                                    snpFuncionario.MoveNext()
                                End While
                                snpFuncionario.MoveFirst()

                                snpFuncionario.MoveNext()
                                'deleta pessoaclone
                                While Not snpPessoaClone.EOF
                                    If snpPessoaClone("cdPessoa").Value <> Loccdpessoa Then
                                        'Insere Pessoa
                                        Call SalvaDados("Pessoa", snpPessoaClone("cdPessoa").Value)
                                        glbSQL = "DELETE From Pessoa"
                                        glbSQL = glbSQL & " Where cdPessoa = " & snpPessoaClone("cdPessoa").Value

                                        ' Failed deletes are not reported, and the loop continues
                                        ' with the next table.
                                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsRTAO, glbPlataforma) Then
                                            'ABORTAR
                                        End If

                                        Call SalvaDados("Dependente", snpPessoaClone("cdPessoa").Value)
                                        glbSQL = "DELETE From Dependente"
                                        glbSQL = glbSQL & " Where cdPessoa = " & snpPessoaClone("cdPessoa").Value
                                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsRTAO, glbPlataforma) Then
                                            'ABORTAR
                                        End If

                                        Call SalvaDados("DependenteVerba", snpPessoaClone("cdPessoa").Value)
                                        glbSQL = "DELETE From DependenteVerba"
                                        glbSQL = glbSQL & " Where cdPessoa = " & snpPessoaClone("cdPessoa").Value
                                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsRTAO, glbPlataforma) Then
                                            'ABORTAR
                                        End If

                                        Call SalvaDados("EventoFuncional", snpPessoaClone("cdPessoa").Value)
                                        glbSQL = "DELETE From EventoFuncional"
                                        glbSQL = glbSQL & " Where cdPessoa = " & snpPessoaClone("cdPessoa").Value
                                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsRTAO, glbPlataforma) Then
                                            'ABORTAR
                                        End If

                                        Call SalvaDados("HistoricoTempoServico", snpPessoaClone("cdPessoa").Value)
                                        glbSQL = "DELETE From HistoricoTempoServico"
                                        glbSQL = glbSQL & " Where cdPessoa = " & snpPessoaClone("cdPessoa").Value
                                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsRTAO, glbPlataforma) Then
                                            'ABORTAR
                                        End If

                                        Call SalvaDados("HistoricoTempoServicoContr", snpPessoaClone("cdPessoa").Value)
                                        glbSQL = "DELETE From HistoricoTempoServicoContr"
                                        glbSQL = glbSQL & " Where cdPessoa = " & snpPessoaClone("cdPessoa").Value
                                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsRTAO, glbPlataforma) Then
                                            'ABORTAR
                                        End If

                                        Call SalvaDados("BaseEncargos", snpPessoaClone("cdPessoa").Value)
                                        glbSQL = "DELETE From BaseEncargos"
                                        glbSQL = glbSQL & " Where cdPessoa = " & snpPessoaClone("cdPessoa").Value
                                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsRTAO, glbPlataforma) Then
                                            'ABORTAR
                                        End If

                                        Call SalvaDados("EnderecoPessoa", snpPessoaClone("cdPessoa").Value)
                                        glbSQL = "DELETE From EnderecoPessoa"
                                        glbSQL = glbSQL & " Where cdPessoa = " & snpPessoaClone("cdPessoa").Value
                                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsRTAO, glbPlataforma) Then
                                            'ABORTAR
                                        End If

                                        ' Foto is deleted without a SalvaDados call, so these rows
                                        ' are not in the backup and ImportaDuplicada cannot
                                        ' restore them.
                                        glbSQL = "DELETE From Foto"
                                        glbSQL = glbSQL & " Where cdPessoa = " & snpPessoaClone("cdPessoa").Value
                                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsRTAO, glbPlataforma) Then
                                            'ABORTAR
                                        End If

                                    End If
                                    snpPessoaClone.MoveNext()
                                End While

                            End If
                        End If
                        ' snpFuncionario is closed only when its query succeeded, while
                        ' snpPessoaClone below is closed on every path that opened it.
                        snpFuncionario.Close()
                    End If
                End If
            End If
            snpPessoaClone.Close()

        End If
    End Sub

    ''' <summary>
    ''' Writes one encoded INSERT line to the backup for each row of PTabela that belongs to
    ''' PcdPessoa. The table must have a cdPessoa column.
    ''' </summary>
    Private Sub SalvaDados(ByVal PTabela As Object, ByVal PcdPessoa As Object)
        Dim locCampos As Short
        Dim pData As String

        ' Column names come from the Fields collection, and the values below follow the same field
        ' order, so columns and values stay paired.
        pData = "INSERT INTO " & PTabela & "("

        glbSQL = "Select * from " & PTabela & " Where cdPessoa = " & PcdPessoa
        Dim rs As DAORecordset
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsOpenDynaset, glbPlataforma, rs) Then
            'ABORTAR
        Else
            'Montando os campos
            For locCampos = 0 To rs.Fields.Count - 1
                ' The last field gets no trailing comma, which closes the column list correctly.
                If locCampos = rs.Fields.Count - 1 Then
                    pData = pData & rs(locCampos).Name
                Else
                    pData = pData & rs(locCampos).Name & ","
                End If
            Next
            pData = pData & ") VALUES ("

            'Montando os valores
            While Not rs.EOF
                ' Each row gets its own statement built on the shared column prefix. Dependente
                ' with fields cdPessoa and cdDependente gives INSERT INTO
                ' Dependente(cdPessoa,cdDependente) VALUES (10,2).
                glbSQL = pData
                For locCampos = 0 To rs.Fields.Count - 1
                    Select Case rs(locCampos).Type
                        Case ValueDataType.dbBoolean, ValueDataType.dbByte, ValueDataType.dbInteger, ValueDataType.dbLong, ValueDataType.dbCurrency, ValueDataType.dbSingle, ValueDataType.dbDouble
                            ' Numeric and boolean fields go through
                            ' supConverteNumeroFormatoAmericano, and NULL is written as 0.
                            glbSQL = glbSQL & supConverteNumeroFormatoAmericano(If(IsNull(rs(locCampos).Value), 0, rs(locCampos).Value))
                        Case ValueDataType.dbText, ValueDataType.dbMemo
                            ' Text is double-quoted with quotes doubled by supDuplicaAspas. NULL
                            ' becomes a single space, so replaying it does not bring back a NULL.
                            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(If(IsNull(rs(locCampos).Value), " ", rs(locCampos).Value)) & Chr(34)

                        Case ValueDataType.dbDate
                            If IsNull(rs(locCampos).Value) Then
                                glbSQL = glbSQL & "NULL"
                            Else
                                ' The mm/dd/yyyy format keeps only the date part, so any time part
                                ' of the value is lost in the backup.
                                glbSQL = glbSQL & "#" & Format6(rs(locCampos).Value, "mm/dd/yyyy", 0, 0) & "#"
                            End If

                    End Select
                    If locCampos <> rs.Fields.Count - 1 Then
                        glbSQL = glbSQL & ","
                    End If
                Next
                glbSQL = glbSQL & ")"

                ' The marker tells ImportaDuplicada where the statement ends, even if the encoded
                ' text later breaks across lines.
                glbSQL = glbSQL & "@Fim@"
                Dim pDepth As Short = 0
                ' Uses the default shift of 40, matching the plain Decode call in
                ' ImportaDuplicada.
                glbSQL = Encode(glbSQL, pDepth)
                FilePrintLine6(locArquivo, glbSQL)

                rs.MoveNext()
            End While

            rs.Close()

        End If
    End Sub

#Region "Clon"
    ''' <summary>
    ''' Prints Duplo.txt as the duplicated-person report, with a column header matching the
    ''' positions used when the lines were written.
    ''' </summary>
    Private Sub VerificaCriticasClone()
        Dim locStrCursor As String

        locArquivo = FreeFile6(0)

        'Cabecalho
        locStrCursor = Space(132)
        'Código Completo
        supMontaLinha(locStrCursor, "Cod.", 10, "D", 1)
        'Nome
        supMontaLinha(locStrCursor, "Nome", 30, "E", 12)
        'DtNasc
        supMontaLinha(locStrCursor, "Dt.Nasc", 10, "D", 44)
        'Matricula
        supMontaLinha(locStrCursor, "Matricula", 9, "D", 56)
        'Data Admissão
        supMontaLinha(locStrCursor, "Admissão", 10, "D", 70)
        'Data Rescisão
        supMontaLinha(locStrCursor, "Rescisão", 10, "D", 82)
        'Nome Mãe
        supMontaLinha(locStrCursor, "Nome Mãe", 30, "E", 94)


        ' Nothing is printed for an empty file. FileLen needs the file to exist, and
        ' MostraPessoasDuplicadas always creates it just before this call.
        If FileLen("Duplo.txt") > 0 Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            FileOpen6(locArquivo, "Duplo.txt", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

            ' Selects the Dupl001.rel report layout before the report is started.
            supParametrosConfiguracaoRelatorio("C", 0, "Dupl001.rel", -1, -1, 1)

            ' The header is passed as <@ @> tokens: company name, title, reference month as
            ' mm/yyyy and the column header line built above.
            If supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><@Pessoa Duplicada@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@" & locStrCursor & "@>", Nothing) Then
                While Not EOF6(locArquivo)
                    glbSQL = FileLineInput6(locArquivo)
                    ' Each stored line is printed exactly as written, so the column positions come
                    ' only from MostraPessoasDuplicadas.
                    supImprimeLinha(glbSQL, "")
                End While
                supFinalizaRelatorio(Nothing)
            End If
            FileClose6(1)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End If
    End Sub
#End Region


#Region "Atualiza Historico Tempo de Serviço Contribuição"
    'Transferir para pessoa mais recente
    Private Sub AtualizaHistoricoTempoServicoContr()


        ' Moves rows with a positive cdMatricula from any non-survivor in the group who has a
        ' contract matching one of their rows. The IN list holds only person codes, so all of that
        ' person's positive-matricula rows move, while rows with matricula 0 or less stay and are
        ' later backed up and deleted.
        glbSQL = "UPDATE HistoricoTempoServicoContr set cdPessoa = " & Loccdpessoa
        glbSQL = glbSQL & " WHERE cdMatricula > 0"
        glbSQL = glbSQL & " and cdPessoa in"
        glbSQL = glbSQL & " (SELECT HistoricoTempoServicoContr.cdPessoa"
        glbSQL = glbSQL & " FROM Pessoa, Funcionario, HistoricoTempoServicoContr"
        glbSQL = glbSQL & " WHERE Pessoa.cdPessoa = HistoricoTempoServicoContr.cdPessoa"
        glbSQL = glbSQL & " and Pessoa.cdPessoa = Funcionario.cdPessoa"
        glbSQL = glbSQL & " and Funcionario.cdPessoa = HistoricoTempoServicoContr.cdPessoa"
        glbSQL = glbSQL & " and (Funcionario.cdMatricula = HistoricoTempoServicoContr.cdMatricula"
        glbSQL = glbSQL & " and Funcionario.sqContrato = HistoricoTempoServicoContr.sqContrato)"
        glbSQL = glbSQL & " AND Pessoa.cdClone =  '" & snpPessoa("cdClone").Value & "'"
        glbSQL = glbSQL & " AND Pessoa.cdPessoa <> " & Loccdpessoa & ")"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsRTAO, glbPlataforma)
    End Sub
#End Region

#Region "Atualiza Historico Tempo de Serviço"
    Private Sub AtualizaHistoricoTempoServico()

        ' Same rule as the contribution history: positive-matricula rows of group members with a
        ' matching contract move to the survivor, and the others stay with the old person.
        glbSQL = "UPDATE HistoricoTempoServico set cdPessoa = " & Loccdpessoa
        glbSQL = glbSQL & " WHERE cdMatricula > 0"
        glbSQL = glbSQL & " and cdPessoa in"
        glbSQL = glbSQL & " (SELECT HistoricoTempoServico.cdPessoa"
        glbSQL = glbSQL & " FROM Pessoa, Funcionario, HistoricoTempoServico"
        glbSQL = glbSQL & " WHERE Pessoa.cdPessoa = HistoricoTempoServico.cdPessoa"
        glbSQL = glbSQL & " and Pessoa.cdPessoa = Funcionario.cdPessoa"
        glbSQL = glbSQL & " and Funcionario.cdPessoa = HistoricoTempoServico.cdPessoa"
        glbSQL = glbSQL & " and (Funcionario.cdMatricula = HistoricoTempoServico.cdMatricula"
        glbSQL = glbSQL & " and Funcionario.sqContrato = HistoricoTempoServico.sqContrato)"
        glbSQL = glbSQL & " AND Pessoa.cdClone =  '" & snpPessoa("cdClone").Value & "'"
        glbSQL = glbSQL & " AND Pessoa.cdPessoa <> " & Loccdpessoa & ")"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsRTAO, glbPlataforma)
    End Sub
#End Region

#Region "Atualiza EventoFuncional"
    Private Sub AtualizaEventoFuncional()

        ' Same rule for EventoFuncional: only rows with cdMatricula > 0 move, and only for persons
        ' with a contract matching one of their events.
        glbSQL = "UPDATE EventoFuncional set cdPessoa = " & Loccdpessoa
        glbSQL = glbSQL & " WHERE cdMatricula > 0"
        glbSQL = glbSQL & " and cdPessoa in"
        glbSQL = glbSQL & " (SELECT EventoFuncional.cdPessoa"
        glbSQL = glbSQL & " FROM Pessoa, Funcionario, EventoFuncional"
        glbSQL = glbSQL & " WHERE Pessoa.cdPessoa = EventoFuncional.cdPessoa"
        glbSQL = glbSQL & " and Pessoa.cdPessoa = Funcionario.cdPessoa"
        glbSQL = glbSQL & " and Funcionario.cdPessoa = EventoFuncional.cdPessoa"
        glbSQL = glbSQL & " and (Funcionario.cdMatricula = EventoFuncional.cdMatricula"
        glbSQL = glbSQL & " and Funcionario.sqContrato = EventoFuncional.sqContrato)"
        glbSQL = glbSQL & " AND Pessoa.cdClone =  '" & snpPessoa("cdClone").Value & "'"
        glbSQL = glbSQL & " AND Pessoa.cdPessoa <> " & Loccdpessoa & ")"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsRTAO, glbPlataforma)
    End Sub
#End Region

#Region "Atualiza BaseEncargos"
    Private Sub AtualizaBaseEncargos()


        ' Has no matricula or Funcionario filter, so every BaseEncargos row of every non-surviving
        ' group member moves to the survivor.
        glbSQL = "UPDATE BaseEncargos set cdPessoa = " & Loccdpessoa
        glbSQL = glbSQL & " WHERE cdPessoa in ("
        glbSQL = glbSQL & " SELECT BaseEncargos.cdPessoa"
        glbSQL = glbSQL & " FROM Pessoa, BaseEncargos"
        glbSQL = glbSQL & " WHERE Pessoa.cdPessoa = BaseEncargos.cdPessoa"
        glbSQL = glbSQL & " AND Pessoa.cdClone = '" & snpPessoa("cdClone").Value & "'"
        glbSQL = glbSQL & " AND Pessoa.cdPessoa <> " & Loccdpessoa & ")"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsRTAO, glbPlataforma)
    End Sub
#End Region

#Region "Atualiza DependenteVerba"
    ''' <summary>
    ''' Moves each dependent benefit of the other group members to the survivor, first making sure
    ''' the survivor has a Dependente row with the same cdDependente.
    ''' </summary>
    Private Sub AtualizaDependenteVerba()

        glbSQL = "SELECT DependenteVerba.*"
        glbSQL = glbSQL & " FROM Pessoa, Funcionario, DependenteVerba"
        glbSQL = glbSQL & " WHERE Pessoa.cdPessoa = Funcionario.cdPessoa"
        glbSQL = glbSQL & " and Pessoa.cdPessoa = DependenteVerba.cdPessoa"
        glbSQL = glbSQL & " and (Funcionario.cdMatricula = DependenteVerba.cdMatricula"
        glbSQL = glbSQL & " and Funcionario.sqContrato = DependenteVerba.sqContrato)"
        glbSQL = glbSQL & " and Pessoa.cdClone = '" & snpPessoa("cdClone").Value & "'"
        glbSQL = glbSQL & " and Pessoa.cdPessoa <> " & Loccdpessoa
        ' A dependent can appear in several rows, one per benefit, contract or matching
        ' Funcionario row, so the existence check below keeps the copied Dependente from being
        ' inserted twice.
        glbSQL = glbSQL & " ORDER BY dtAdmissao DESC"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsOpenDynaset, glbPlataforma, snpDependenteVerba) Then
            'ABORTAR
        Else

            While Not snpDependenteVerba.EOF
                If snpDependenteVerba("cdPessoa").Value <> Loccdpessoa Then

                    ' If the survivor has no dependent with this code, the old person's Dependente
                    ' row is copied to the survivor. If neither row exists, nothing is inserted.
                    glbSQL = "SELECT * From Dependente"
                    glbSQL = glbSQL & " WHERE cdPessoa = " & Loccdpessoa
                    glbSQL = glbSQL & " and cdDependente = " & snpDependenteVerba("CdDependente").Value
                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsOpenDynaset, glbPlataforma) Then
                        If glbSnapShot.EOF Then
                            glbSnapShot.Close()
                            glbSQL = "SELECT * From Dependente"
                            glbSQL = glbSQL & " WHERE cdPessoa = " & snpDependenteVerba("cdPessoa").Value
                            glbSQL = glbSQL & " and cdDependente = " & snpDependenteVerba("CdDependente").Value
                            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsOpenDynaset, glbPlataforma) Then
                                If Not glbSnapShot.EOF Then
                                    glbSQL = "Insert into Dependente ("
                                    glbSQL = glbSQL & "CdPessoa,"
                                    glbSQL = glbSQL & "CdDependente,"
                                    glbSQL = glbSQL & "inEstuda, "
                                    glbSQL = glbSQL & "inTrabalha, "
                                    glbSQL = glbSQL & "DtInicioRelacao, "
                                    glbSQL = glbSQL & "cdMotivoInicioRelacao, "
                                    glbSQL = glbSQL & "DtFimRelacao, "
                                    glbSQL = glbSQL & "cdMotivoFimrelacao, "
                                    glbSQL = glbSQL & "cdGrauDependencia "
                                    glbSQL = glbSQL & ") Values ("
                                    glbSQL = glbSQL & Loccdpessoa & ","

                                    glbSQL = glbSQL & glbSnapShot("CdDependente").Value & ","
                                    glbSQL = glbSQL & glbSnapShot("inEstuda").Value & ","
                                    glbSQL = glbSQL & glbSnapShot("inTrabalha").Value & ","
                                    ' Invalid or empty dates become SQL null, while other dates
                                    ' are written as #mm/dd/yyyy# literals.
                                    If IsDate6(glbSnapShot("dtInicioRelacao").Value) Then
                                        glbSQL = glbSQL & "#" & Format6(glbSnapShot("dtInicioRelacao").Value, "mm/dd/yyyy", 0, 0) & "#, "
                                    Else
                                        glbSQL = glbSQL & " null , "
                                    End If
                                    glbSQL = glbSQL & glbSnapShot("cdMotivoInicioRelacao").Value & ","
                                    If IsDate6(glbSnapShot("DtFimRelacao").Value) Then
                                        glbSQL = glbSQL & "#" & Format6(glbSnapShot("DtFimRelacao").Value, "mm/dd/yyyy", 0, 0) & "#, "
                                    Else
                                        glbSQL = glbSQL & " null , "
                                    End If
                                    glbSQL = glbSQL & glbSnapShot("cdMotivoFimrelacao").Value & ","
                                    glbSQL = glbSQL & glbSnapShot("cdGrauDependencia").Value
                                    glbSQL = glbSQL & ")"


                                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsRTAO, glbPlataforma) Then
                                        'ABORTAR
                                    End If
                                End If
                            End If
                        End If
                        glbSnapShot.Close()
                    End If

                    ' The benefit row is moved by its full key: old person, dependent, matricula,
                    ' contract and verba. This runs even when the survivor's dependent was not
                    ' found or created.
                    glbSQL = "Update DependenteVerba set cdPessoa = " & Loccdpessoa
                    glbSQL = glbSQL & " WHERE cdPessoa = " & snpDependenteVerba("cdPessoa").Value
                    glbSQL = glbSQL & " and cdDependente = " & snpDependenteVerba("CdDependente").Value
                    glbSQL = glbSQL & " and (cdMatricula = " & snpDependenteVerba("cdMatricula").Value
                    glbSQL = glbSQL & " and sqContrato = " & snpDependenteVerba("sqContrato").Value & ")"
                    glbSQL = glbSQL & " and cdVerba = " & snpDependenteVerba("cdverba").Value
                    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsRTAO, glbPlataforma)
                End If
                snpDependenteVerba.MoveNext()

            End While
            snpDependenteVerba.Close()
        End If

    End Sub
#End Region

    ''' <summary>
    ''' Reverses Encode: subtracts the shift from each character code and adds 255 when the result
    ''' drops below zero. 105 gives 65, and 35 gives -5 + 255 = 250.
    ''' </summary>
    Private Function Decode(ByVal Pdata As String, Optional ByRef pDepth As Short = 0) As String
        Dim pNewString As String
        Dim pPosi As Short
        Dim pCopy As String
        Dim pIndice As Short

        pCopy = ""
        For pIndice = 1 To Len6(Pdata)
            pNewString = Mid(Pdata, pIndice, 1)

            pPosi = Asc(pNewString)
            ' A shift of 0 means the default of 40, and larger values are capped at 254. pDepth is
            ' ByRef, so a variable passed in keeps the value used.
            If pDepth = 0 Then
                pDepth = 40
            End If
            If pDepth > 254 Then
                pDepth = 254
            End If
            pPosi = pPosi - pDepth
            If pPosi < 0 Then
                pPosi = pPosi + 255
            End If
            pNewString = VB6VariantMethods.Chr6(pPosi)
            pCopy = pCopy & pNewString

        Next

        Return pCopy

    End Function

    ''' <summary>
    ''' Adds the shift, 40 by default, to each character code and subtracts 255 when the sum goes
    ''' above 255. 'A' (65) becomes 105, 250 becomes 290 - 255 = 35, and 225 becomes 10, a line
    ''' feed.
    ''' </summary>
    Private Function Encode(ByVal Pdata As String, Optional ByRef pDepth As Short = 0) As String


        Dim pNewString As String
        Dim pPosi As Short
        Dim pCopy As String
        Dim pIndice As Short

        pCopy = ""
        For pIndice = 1 To Len6(Pdata)
            pNewString = Mid(Pdata, pIndice, 1)

            pPosi = Asc(pNewString)
            ' Uses the same default and cap as Decode; both sides must use the same shift for a
            ' value to come back unchanged.
            If pDepth = 0 Then
                pDepth = 40
            End If
            If pDepth > 254 Then
                pDepth = 254
            End If

            pPosi = pPosi + pDepth

            If pPosi > 255 Then
                pPosi = pPosi - 255
            End If

            pNewString = VB6VariantMethods.Chr6(pPosi)
            pCopy = pCopy & pNewString

        Next

        Return pCopy


    End Function
#End Region

End Module
