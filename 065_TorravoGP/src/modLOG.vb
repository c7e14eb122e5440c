' Writes audit entries to the LogCadastro table when the installation flag
' InstalacaoGeral.inUtilizaLogCadastro is on. A caller first runs InicializaLogCadastro to load
' the row as it stood into GlbCadastroAnt. It then applies its change and calls GravaLogCadastro
' with the same table and condition. GravaLogCadastro reloads the row into GlbCadastroAtu and
' writes an INC, EXC or per-column ALT entry, depending on which of the two snapshots is empty.
' GravaLogCadastroAtualizacao instead writes one entry built by the caller. All routines share
' glbSQL and read query results through glbSnapShot; the list of key columns passes to
' RetiraRetorno through glbItemSelect.
Imports SULibrary
Imports VBLibrary

Module modLOG


    ''' <summary>
    ''' Row as it stood before the edit, loaded by InicializaLogCadastro. GravaLogCadastro reads it
    ''' and closes it, so each edit needs a fresh InicializaLogCadastro call.
    ''' </summary>
    Public GlbCadastroAnt As DAORecordset
    ''' <summary>
    ''' Row as it stands after the edit, loaded at the start of GravaLogCadastro and closed at its
    ''' end.
    ''' </summary>
    Public GlbCadastroAtu As DAORecordset

    ''' <summary>
    ''' PParametro is raw WHERE text, such as "CdFunc = 12", and must match the condition given to
    ''' InicializaLogCadastro so both snapshots describe the same row. PChaveGrava is stored as
    ''' dsChaveTabela in every entry written.
    ''' </summary>
    Public Sub GravaLogCadastro(PTabela As String, PParametro As String, PChaveGrava As String)
        Dim I As Short
        Dim CdTabelaLog As Short
        Dim NmCampoAtu As String
        Dim DsConteudoAtu As String

        NmCampoAtu = ""
        DsConteudoAtu = ""

        ' When logging is off, InicializaLogCadastro also exits at this same check, so
        ' GlbCadastroAnt is only touched when it was actually loaded.
        glbSQL = "Select inUtilizaLogCadastro from InstalacaoGeral"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

        If Not glbSnapShot!inUtilizaLogCadastro.Value Then glbSnapShot.Close() : Exit Sub

        glbSnapShot.Close()

        glbSQL = "Select * from " & PTabela
        glbSQL = glbSQL & " where " & PParametro
        ' The after-image goes into GlbCadastroAtu rather than glbSnapShot, so the later queries
        ' that reuse glbSnapShot do not disturb it.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, GlbCadastroAtu) Then Exit Sub

        ' The user name comes from glbDatabase, not the company database, and is kept in the
        ' shared glbParametro for the nmUsuario column of each insert.
        glbSQL = "SELECT NmUsuario, DsSenha FROM USUARIO WHERE CdUsuario = " & Str6(glbCdUsuario)
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

        glbParametro = glbSnapShot!NmUsuario.Value

        glbSnapShot.Close()

        glbSQL = "Select * from LogTabela where nmTabelaLog ='" & PTabela & "'"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

        ' With no LogTabela row for the table, CdTabelaLog keeps its default of 0, and the entries
        ' are written with cdTabela 0.
        If Not glbSnapShot.EOF Then CdTabelaLog = glbSnapShot!cdTabelaLog.Value

        glbSnapShot.Close()


        ' An empty before-image means the row did not exist before, so the change is logged as an
        ' inclusion.
        If GlbCadastroAnt.EOF Then

            ' Lists the columns of index id 1 (the clustered index in SQL Server's sysindexes) of
            ' the user table, used here as the record's key columns.
            glbSQL = " Select sysobjects.name, syscolumns.name as Campo, sysindexes.indid, sysindexes.name , sysindexes.id"
            glbSQL = glbSQL & " from sysindexes, sysindexkeys, syscolumns, sysobjects"
            glbSQL = glbSQL & " where sysindexes.indid = sysindexkeys.indid"
            glbSQL = glbSQL & " and sysindexkeys.id = sysindexes.id"
            glbSQL = glbSQL & " and syscolumns.id = sysindexes.id"
            glbSQL = glbSQL & " and syscolumns.colid = sysindexkeys.colid"
            glbSQL = glbSQL & " and syscolumns.id = sysindexes.id"
            glbSQL = glbSQL & " and sysobjects.xtype = 'U' and sysobjects.Name = '" & PTabela & "'"
            glbSQL = glbSQL & " and sysobjects.id = syscolumns.id"
            glbSQL = glbSQL & " and sysindexes.indid = 1"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

            '如如如如如如如如如如如如如如如 Campos da Chave      如如如如如如如如如如如如如如如

            glbItemSelect = "+"
            ' Cria a clausula de seleção
            Do While Not glbSnapShot.EOF
                ' Each name is followed by ";+", so for key columns A and B the text becomes
                ' "+A;+B;+".
                glbItemSelect = glbItemSelect & (glbSnapShot("campo").Value & ";+")
                glbSnapShot.MoveNext()
            Loop

            glbSnapShot.Close()

            ' Drops the leading "+", so "+A;+B;+" becomes "A;+B;+". With no key columns, "+"
            ' becomes "" and the loop below is skipped.
            glbItemSelect = Mid(glbItemSelect, 2, Len6(glbItemSelect))

            Do While glbItemSelect <> ""

                ' Each call removes one name from glbItemSelect. The assignment that follows
                ' overwrites DsConteudoAtu, so after the loop it describes only the last key
                ' column, e.g. "CdFunc = 12 ".
                NmCampoAtu = RetiraRetorno()
                ' Key values are read from the after-image, because for an inclusion only that row
                ' exists.
                DsConteudoAtu = NmCampoAtu & " = " & GlbCadastroAtu(NmCampoAtu).Value & " "

            Loop

            DoEvents6()

            glbSQL = "Insert into LogCadastro"
            glbSQL = glbSQL & " (cdTabela,nrCampo,dtAlteracao,hrAlteracao,dsAlteracao,"
            glbSQL = glbSQL & " dsChaveTabela,nmCampo,cdUsuario,nmUsuario,"
            glbSQL = glbSQL & " dsConteudoAnterior,dsConteudoAtual,dtCompetencia) "
            glbSQL = glbSQL & " values ("
            glbSQL = glbSQL & CdTabelaLog
            glbSQL = glbSQL & ", 1"
            ' Dates and times are written as #...# literals in month/day/year order.
            glbSQL = glbSQL & ", #" & Format6(Now, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & ", #" & Format6(Now, "HH:MM:SS", 0, 0) & "#"
            glbSQL = glbSQL & ", 'INC'"
            glbSQL = glbSQL & ",'" & DuplicaApostrofo(PChaveGrava) & "'"
            ' nmCampo and dsConteudoAnterior are a single space. The key text goes into
            ' dsConteudoAtual.
            glbSQL = glbSQL & ", ' '"
            glbSQL = glbSQL & ", " & glbCdUsuario
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(glbParametro) & Chr(34)
            glbSQL = glbSQL & ", ' '"
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(DsConteudoAtu) & Chr(34)
            ' dtCompetencia takes the global reference date glbDtRef, not today's date.
            glbSQL = glbSQL & ", #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub

        Else

            ' The row existed before but no longer matches the condition, so it is logged as an
            ' exclusion.
            If GlbCadastroAtu.EOF Then

                glbSQL = " Select sysobjects.name, syscolumns.name as Campo, sysindexes.indid, sysindexes.name , sysindexes.id"
                glbSQL = glbSQL & " from sysindexes, sysindexkeys, syscolumns, sysobjects"
                glbSQL = glbSQL & " where sysindexes.indid = sysindexkeys.indid"
                glbSQL = glbSQL & " and sysindexkeys.id = sysindexes.id"
                glbSQL = glbSQL & " and syscolumns.id = sysindexes.id"
                glbSQL = glbSQL & " and syscolumns.colid = sysindexkeys.colid"
                glbSQL = glbSQL & " and syscolumns.id = sysindexes.id"
                glbSQL = glbSQL & " and sysobjects.xtype = 'U' and sysobjects.Name = '" & PTabela & "'"
                glbSQL = glbSQL & " and sysobjects.id = syscolumns.id"
                glbSQL = glbSQL & " and sysindexes.indid = 1"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

                '如如如如如如如如如如如如如如 Campos da Chave      如如如如如如如如如如如如如如如

                glbItemSelect = "+"
                ' Cria a clausula de seleção
                Do While Not glbSnapShot.EOF
                    glbItemSelect = glbItemSelect & (glbSnapShot("campo").Value & ";+")
                    glbSnapShot.MoveNext()
                Loop

                glbSnapShot.Close()

                glbItemSelect = Mid(glbItemSelect, 2, Len6(glbItemSelect))

                Do While glbItemSelect <> ""

                    NmCampoAtu = RetiraRetorno()
                    ' For an exclusion only the before-image has data, so key values come from
                    ' GlbCadastroAnt.
                    DsConteudoAtu = NmCampoAtu & " = " & GlbCadastroAnt(NmCampoAtu).Value & " "

                Loop

                DoEvents6()

                glbSQL = "Insert into LogCadastro"
                glbSQL = glbSQL & " (cdTabela,nrCampo,dtAlteracao,hrAlteracao,dsAlteracao,"
                glbSQL = glbSQL & " dsChaveTabela,nmCampo,cdUsuario,nmUsuario,"
                glbSQL = glbSQL & " dsConteudoAnterior,dsConteudoAtual,dtCompetencia) "
                glbSQL = glbSQL & " values ("
                glbSQL = glbSQL & CdTabelaLog
                glbSQL = glbSQL & ", 1"
                glbSQL = glbSQL & ", #" & Format6(Now, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & ", #" & Format6(Now, "HH:MM:SS", 0, 0) & "#"
                glbSQL = glbSQL & ", 'EXC'"
                glbSQL = glbSQL & ",'" & DuplicaApostrofo(PChaveGrava) & "'"
                glbSQL = glbSQL & ", ' '"
                glbSQL = glbSQL & ", " & glbCdUsuario
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(glbParametro) & Chr(34)
                ' This mirrors the inclusion entry: the key text goes into dsConteudoAnterior and
                ' dsConteudoAtual is a single space.
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(DsConteudoAtu) & Chr(34)
                glbSQL = glbSQL & ", ' '"
                glbSQL = glbSQL & ", #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub

            Else

                ' Both images exist, so the row was changed and each column is compared.
                glbSQL = " Select sysobjects.name, syscolumns.name as Campo, sysindexes.indid, sysindexes.name , sysindexes.id"
                glbSQL = glbSQL & " from sysindexes, sysindexkeys, syscolumns, sysobjects"
                glbSQL = glbSQL & " where sysindexes.indid = sysindexkeys.indid"
                glbSQL = glbSQL & " and sysindexkeys.id = sysindexes.id"
                glbSQL = glbSQL & " and syscolumns.id = sysindexes.id"
                glbSQL = glbSQL & " and syscolumns.colid = sysindexkeys.colid"
                glbSQL = glbSQL & " and syscolumns.id = sysindexes.id"
                glbSQL = glbSQL & " and sysobjects.xtype = 'U' and sysobjects.Name = '" & PTabela & "'"
                glbSQL = glbSQL & " and sysobjects.id = syscolumns.id"
                glbSQL = glbSQL & " and sysindexes.indid = 1"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub
                '如如如如如如如如如如如如如如 Campos da Chave      如如如如如如如如如如如如如如如

                glbItemSelect = "+"
                ' Cria a clausula de seleção
                Do While Not glbSnapShot.EOF
                    glbItemSelect = glbItemSelect & (glbSnapShot("campo").Value & ";+")
                    glbSnapShot.MoveNext()
                Loop

                glbSnapShot.Close()

                glbItemSelect = Mid(glbItemSelect, 2, Len6(glbItemSelect))

                Do While glbItemSelect <> ""

                    NmCampoAtu = RetiraRetorno()
                    ' Here DsConteudoAtu keeps the raw value of the last key column, without the
                    ' name prefix. It is used only to label BENEFICIARIO entries below.
                    DsConteudoAtu = GlbCadastroAnt(NmCampoAtu).Value

                Loop

                glbSQL = "Select syscolumns.name as Campo"
                glbSQL = glbSQL & " from syscolumns, sysobjects"
                glbSQL = glbSQL & " where sysobjects.Name = '" & PTabela & "'"
                glbSQL = glbSQL & " and sysobjects.id = syscolumns.id"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub
                I = 0
                Do While Not glbSnapShot.EOF

                    ' nrCampo becomes the 1-based position of the column in this list, e.g. the
                    ' third column listed gives 3, whether or not it changed.
                    I = I + 1

                    '     Somente grava o log se houver alteração
                    If Trim(GlbCadastroAtu(glbSnapShot("campo").Value).Value & "") <> Trim(GlbCadastroAnt(glbSnapShot("campo").Value).Value & "") Then
                        DoEvents6()
                        glbSQL = "Insert into LogCadastro"
                        glbSQL = glbSQL & " (cdTabela,nrCampo,dtAlteracao,hrAlteracao,dsAlteracao,"
                        glbSQL = glbSQL & " dsChaveTabela,nmCampo,cdUsuario,nmUsuario,"
                        glbSQL = glbSQL & " dsConteudoAnterior,dsConteudoAtual,dtCompetencia) "
                        glbSQL = glbSQL & " values ("
                        glbSQL = glbSQL & CdTabelaLog
                        glbSQL = glbSQL & ", " & I
                        glbSQL = glbSQL & ", #" & Format6(Now, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL & ", #" & Format6(Now, "HH:MM:SS", 0, 0) & "#"
                        glbSQL = glbSQL & ", 'ALT'"
                        glbSQL = glbSQL & ", '" & DuplicaApostrofo(PChaveGrava) & "'"
                        ' For BENEFICIARIO the field name carries the last key value, e.g.
                        ' "NmBenef Benef.=7"; other tables store just the column name.
                        If UCase(PTabela) = "BENEFICIARIO" Then
                            glbSQL = glbSQL & (",'" & DuplicaApostrofo(glbSnapShot("campo").Value & " Benef.=" & DsConteudoAtu) & "'")
                        Else
                            glbSQL = glbSQL & (",'" & DuplicaApostrofo(glbSnapShot("campo").Value & "") & "'")
                        End If
                        glbSQL = glbSQL & ", " & glbCdUsuario
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(glbParametro) & Chr(34)
                        ' A null old or new value is stored as a single space instead of its text.
                        If IsNull(GlbCadastroAnt(glbSnapShot("campo").Value).Value) Then
                            glbSQL = glbSQL & ", ' '"
                        Else
                            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(GlbCadastroAnt(glbSnapShot("campo").Value).Value) & Chr(34)
                        End If
                        If IsNull(GlbCadastroAtu(glbSnapShot("campo").Value).Value) Then
                            glbSQL = glbSQL & ", ' '"
                        Else
                            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(GlbCadastroAtu(glbSnapShot("campo").Value).Value) & Chr(34)
                        End If
                        glbSQL = glbSQL & ", #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL & ")"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub

                    End If

                    glbSnapShot.MoveNext()

                Loop
                glbSnapShot.Close()
            End If

        End If
        ' Reached only when no step above exited early; both snapshots are released here.
        GlbCadastroAnt.Close()
        GlbCadastroAtu.Close()

        DoEvents6()

    End Sub
    ''' <summary>
    ''' Writes one entry exactly as given. PTabela and PcdCampo are inserted unquoted into the
    ''' numeric columns cdTabela and nrCampo, so they must be numeric text. PAcao goes into
    ''' dsAlteracao.
    ''' </summary>
    Public Sub GravaLogCadastroAtualizacao(PTabela As String, PAcao As String, PcdCampo As String,
                                           PChaveTabela As String, PNmCampo As String,
                                           PConteudoAnt As String, PConteudoAtual As String)


        glbSQL = "Select inUtilizaLogCadastro from InstalacaoGeral"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

        If Not glbSnapShot!inUtilizaLogCadastro.Value Then glbSnapShot.Close() : Exit Sub

        glbSnapShot.Close()

        ' Reloads the user name into glbParametro on each call, independent of GravaLogCadastro.
        glbSQL = "SELECT NmUsuario, DsSenha FROM USUARIO WHERE CdUsuario = " & Str6(glbCdUsuario)
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

        glbParametro = glbSnapShot!NmUsuario.Value

        glbSnapShot.Close()
        glbSQL = "Insert into LogCadastro"
        glbSQL = glbSQL & " (cdTabela,nrCampo,dtAlteracao,hrAlteracao,dsAlteracao,"
        glbSQL = glbSQL & " dsChaveTabela,nmCampo,cdUsuario,nmUsuario,"
        glbSQL = glbSQL & " dsConteudoAnterior,dsConteudoAtual,dtCompetencia) "
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & PTabela
        glbSQL = glbSQL & ", " & PcdCampo
        glbSQL = glbSQL & ", #" & Format6(Now, "mm/dd/yyyy", 0, 0) & "#"
        ' The time gains a fraction taken from Timer6 formatted with three decimals. If Timer6
        ' returns 12.5, the format gives "12.500" and Right keeps "500", giving e.g.
        ' #14:03:07:500#.
        glbSQL = glbSQL & ", #" & Format6(Now, "HH:MM:SS", 0, 0) & ":" & Right(Format6(Timer6(), "#0.000", 0, 0), 3) & "#"
        glbSQL = glbSQL & ", '" & DuplicaApostrofo(PAcao) & "'"
        glbSQL = glbSQL & ",'" & DuplicaApostrofo(PChaveTabela) & "'"
        glbSQL = glbSQL & ",'" & DuplicaApostrofo(PNmCampo) & "'"
        glbSQL = glbSQL & ", " & glbCdUsuario
        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(glbParametro) & Chr(34)
        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(PConteudoAnt) & Chr(34)
        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(PConteudoAtual) & Chr(34)
        glbSQL = glbSQL & ", #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & ")"

        ' If this insert fails, the same statement is rebuilt with a freshly read time and tried
        ' once more. A second failure ends the routine with no entry written.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

            glbSQL = "Insert into LogCadastro"
            glbSQL = glbSQL & " (cdTabela,nrCampo,dtAlteracao,hrAlteracao,dsAlteracao,"
            glbSQL = glbSQL & " dsChaveTabela,nmCampo,cdUsuario,nmUsuario,"
            glbSQL = glbSQL & " dsConteudoAnterior,dsConteudoAtual,dtCompetencia) "
            glbSQL = glbSQL & " values ("
            glbSQL = glbSQL & PTabela
            glbSQL = glbSQL & ", " & PcdCampo
            glbSQL = glbSQL & ", #" & Format6(Now, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & ", #" & Format6(Now, "HH:MM:SS", 0, 0) & ":" & Right(Format6(Timer6(), "#0.000", 0, 0), 3) & "#"
            glbSQL = glbSQL & ", '" & DuplicaApostrofo(PAcao) & "'"
            glbSQL = glbSQL & ",'" & DuplicaApostrofo(PChaveTabela) & "'"
            glbSQL = glbSQL & ",'" & DuplicaApostrofo(PNmCampo) & "'"
            glbSQL = glbSQL & ", " & glbCdUsuario
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(glbParametro) & Chr(34)
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(PConteudoAnt) & Chr(34)
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(PConteudoAtual) & Chr(34)
            glbSQL = glbSQL & ", #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub

        End If

    End Sub
    ''' <summary>
    ''' Loads the before-image into GlbCadastroAnt. It must run before the change is saved, with the
    ''' same PTabela and PParametro later passed to GravaLogCadastro.
    ''' </summary>
    Public Sub InicializaLogCadastro(PTabela As String, PParametro As String)

        glbSQL = "Select inUtilizaLogCadastro from InstalacaoGeral"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

        If Not glbSnapShot!inUtilizaLogCadastro.Value Then glbSnapShot.Close() : Exit Sub

        glbSnapShot.Close()

        glbSQL = "Select * from " & PTabela
        glbSQL = glbSQL & " where " & PParametro

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, GlbCadastroAnt) Then Exit Sub

    End Sub
    ''' <summary>
    ''' Removes and returns the first name from glbItemSelect, whose entries each end in ";+". With
    ''' glbItemSelect empty, nothing is assigned and the function returns Nothing.
    ''' </summary>
    Public Function RetiraRetorno() As String

        If glbItemSelect <> "" Then

            If InStr(glbItemSelect, ";+") > 0 Then
                RetiraRetorno = Left(glbItemSelect, InStr(glbItemSelect, ";+") - 1)
                ' Keeps what follows the first ";+": for "A;+B;+", InStr gives 2, Right takes 6 -
                ' 2 - 1 = 3 characters, leaving "B;+".
                glbItemSelect = Right(glbItemSelect, Len6(glbItemSelect) - InStr(glbItemSelect, ";+") - 1)
            Else
                RetiraRetorno = ""
            End If
        End If

    End Function
    ''' <summary>
    ''' Doubles each apostrophe so the text fits inside a single-quoted SQL literal, e.g. d'agua
    ''' becomes d''agua. Appending "" turns a Nothing argument into an empty string before Replace.
    ''' </summary>
    Private Function DuplicaApostrofo(ByVal PTexto As String) As String

        Return Replace(PTexto & "", "'", "''")

    End Function


End Module
