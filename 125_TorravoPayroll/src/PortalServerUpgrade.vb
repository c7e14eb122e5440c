' Upgrades the portal tables to version 5160106, moving them from one inscription per database to
' a model keyed by a portal instance. AtualizaVersao5160106 runs two steps in a fixed order and
' then records the version. NormalizarPortalServidor_5160106 creates PORTAL_INSTANCIA and
' PORTAL_INSTANCIA_CNPJ and seeds one instance from an existing inscription. It then rekeys the
' user, recovery, parameter, person, file and field tables onto ID_INSTANCIA or surrogate IDs and
' drops the old inscription columns. NormalizarPortalServidor_Parametros_5160106 then copies the
' parameters for the current company into the company database; its join needs the instance tables
' from the first step. Both steps build each statement in glbSQL, which subTrataErro logs when a
' step fails.
Imports SULibrary
Imports VBLibrary

Module PortalServerUpgrade
    ''' <summary>
    ''' Runs the upgrade steps and records the version. The version is recorded whenever both calls
    ''' return normally, whatever path they took inside. Only a runtime error raised inside them
    ''' diverts to L0 and skips the version update.
    ''' </summary>
    Public Sub AtualizaVersao5160106()
        ' Runs before On Error is set, so an error while reading the reference date is not caught
        ' by the L0 handler below.
        glbDtRef = LeDataReferencia()
        ' The called subs set no handler of their own, so an exception raised anywhere inside them
        ' comes back up to this handler and jumps to L0.
        On Error GoTo L0

        ' Must run first. It creates PORTAL_INSTANCIA and PORTAL_INSTANCIA_CNPJ and adds
        ' ID_INSTANCIA to PORTAL_PARAMETROS. The join in the next call reads all three.
        NormalizarPortalServidor_5160106()
        NormalizarPortalServidor_Parametros_5160106()

        ' Both arguments are the same version number. The company-level version is updated only
        ' when supAtualizaVersao returns True.
        If supAtualizaVersao(5160106, 5160106) Then
            AtualizaVersaoEmpresa(5160106, 5160106)
        End If

' Reached on normal completion too, where it simply ends the sub. After an error it leaves without
' touching the version.
L0:
    End Sub

    ''' <summary>
    ''' Copies the parameter row for the current company into the new PORTAL_PARAMETROS_EMPRESA
    ''' table in the company database. The table is created and filled only when the audit call
    ''' returns False. The CREATE, the read and the insert share one transaction, which is committed
    ''' at the end or rolled back on any failed call. At most one row is written.
    ''' </summary>
    Private Sub NormalizarPortalServidor_Parametros_5160106()

        Dim locRs As DAORecordset

        ' Everything below is skipped when AuditaBaseDados returns True for this table, so running
        ' the upgrade a second time does nothing here.
        If Not AuditaBaseDados("GP", "PORTAL_PARAMETROS_EMPRESA", " ", " ", 0) Then
            ' Each failure path below rolls back and then logs. Only the path that reaches the end
            ' commits.
            Call supBeginTrans()

            ' All five columns are nullable, so the insert below can write NULL for any value
            ' missing in the source.
            glbSQL = "CREATE TABLE PORTAL_PARAMETROS_EMPRESA ("
            glbSQL = glbSQL & " NR_NIVEL_LOTACAO SMALLINT NULL,"
            glbSQL = glbSQL & " NR_NIVEL_LOTACAO_BYTES SMALLINT NULL,"
            glbSQL = glbSQL & " CD_MODELO_CONTRACHEQUE SMALLINT NULL,"
            glbSQL = glbSQL & " CD_MENSAGEM_GERAL INT NULL,"
            glbSQL = glbSQL & " CD_MENSAGEM_ANIVERSARIO INT NULL"
            glbSQL = glbSQL & ")"

            ' The table is created through the company connection (glbDataBaseEmpresa), while the
            ' read below uses the main database connection.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForOnly, glbPlataforma) Then
                Call supRollback()
                Call subTrataErro()
                Exit Sub
            End If

            ' The join ties PORTAL_PARAMETROS to its instance, then to that instance's
            ' inscriptions. It keeps only inscriptions that GPview_eSocial_Empresa lists for
            ' glbCdEmpresa. NM_INSTANCIA is selected, but the insert below does not use it.
            glbSQL = "SELECT I.NM_INSTANCIA,"
            glbSQL = glbSQL & " NR_NIVEL_LOTACAO,"
            glbSQL = glbSQL & " NR_NIVEL_LOTACAO_BYTES,"
            glbSQL = glbSQL & " CD_MODELO_CONTRACHEQUE,"
            glbSQL = glbSQL & " CD_MENSAGEM_GERAL,"
            glbSQL = glbSQL & " CD_MENSAGEM_ANIVERSARIO"
            glbSQL = glbSQL & " FROM PORTAL_PARAMETROS P"
            glbSQL = glbSQL & " Inner Join PORTAL_INSTANCIA I ON (I.ID = P.ID_INSTANCIA)"
            glbSQL = glbSQL & " Inner Join PORTAL_INSTANCIA_CNPJ J ON (J.ID_INSTANCIA = P.ID_INSTANCIA)"
            ' glbCdEmpresa is placed into the SQL as a number with CStr. For company 12 the join
            ' ends with "V.cdempresa = 12)".
            glbSQL = glbSQL & " Inner Join GPview_eSocial_Empresa V ON (V.NrInscricao = J.NR_INSCRICAO And V.cdempresa = " & CStr(glbCdEmpresa) & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, TipoRecordset.snpForward, glbPlataforma, locRs) Then

                Call supRollback()
                Call subTrataErro()
                Exit Sub

            End If

            ' Only the current (first) row is read. If the join matches several rows, the rest are
            ' ignored. If it matches none, the table stays empty and the transaction still
            ' commits.
            If Not locRs.EOF Then

                ' Column order here must match the order of the five values appended below.
                glbSQL = "INSERT INTO PORTAL_PARAMETROS_EMPRESA ( "
                glbSQL = glbSQL & "NR_NIVEL_LOTACAO,"
                glbSQL = glbSQL & "NR_NIVEL_LOTACAO_BYTES,"
                glbSQL = glbSQL & "CD_MODELO_CONTRACHEQUE,"
                glbSQL = glbSQL & "CD_MENSAGEM_GERAL,"
                glbSQL = glbSQL & "CD_MENSAGEM_ANIVERSARIO)"
                glbSQL = glbSQL & " VALUES "

                ' Each value is either the field's text or the literal NULL. For example, a row
                ' with NR_NIVEL_LOTACAO = 3 and all other fields null gives "VALUES (3, NULL ,
                ' NULL , NULL , NULL )".
                glbSQL = glbSQL & "(" & _
                If(IsNull(locRs("NR_NIVEL_LOTACAO").Value), " NULL ", locRs("NR_NIVEL_LOTACAO").Value)
                glbSQL = glbSQL & "," & If(IsNull(locRs("NR_NIVEL_LOTACAO_BYTES").Value), " NULL ", locRs("NR_NIVEL_LOTACAO_BYTES").Value)
                glbSQL = glbSQL & "," & If(IsNull(locRs("CD_MODELO_CONTRACHEQUE").Value), " NULL ", locRs("CD_MODELO_CONTRACHEQUE").Value)
                glbSQL = glbSQL & "," & If(IsNull(locRs("CD_MENSAGEM_GERAL").Value), " NULL ", locRs("CD_MENSAGEM_GERAL").Value)
                ' The closing parenthesis is appended only after the last value, so adding a
                ' column means moving it.
                glbSQL = glbSQL & "," & If(IsNull(locRs("CD_MENSAGEM_ANIVERSARIO").Value), " NULL ", locRs("CD_MENSAGEM_ANIVERSARIO").Value) & ")"

                ' The insert goes to the company database, the same place the table was created,
                ' not the database it was read from.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForOnly, glbPlataforma) Then
                    Call supRollback()
                    Call subTrataErro()
                    Exit Sub
                End If
            End If

            ' Closed on both the empty and non-empty paths. The failure paths above exit without
            ' reaching this line.
            Call locRs.Close()

            Call supCommitTrans()

        End If
    End Sub

    ''' <summary>
    ''' Writes the failing statement and the current Err number and message to locFile. Err holds a
    ''' value only if a runtime error occurred. When a helper simply returned False, the number can
    ''' be 0 and the message empty.
    ''' </summary>
    Private Sub subTrataErro()
        ' Uses whatever is still in glbSQL, which every step overwrites before it runs. The logged
        ' text is therefore the last statement attempted.
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
    End Sub

    ''' <summary>
    ''' Rebuilds the portal schema around PORTAL_INSTANCIA inside one transaction. It runs only when
    ''' the audit call returns False for that table. Each step is nested under the success of the
    ''' one before it. A failed step falls out of the nest to L0, which logs and rolls back. The
    ''' only commit is at the innermost level, after the last constraint is added. One instance
    ''' named PortalServidor is created and then stamped onto every existing row of the rekeyed
    ''' tables.
    ''' </summary>
    Private Sub NormalizarPortalServidor_5160106()

        Dim locRs As DAORecordset, locRs1 As DAORecordset
        Dim locRs2 As DAORecordset, locidinstancia As Short
        Dim loctpinscricao As Short, locnrinscricao As String

        ' A zero instance id means no seed inscription was found. All the UPDATE ... SET
        ' ID_INSTANCIA steps and the field copy loop below are then skipped.
        locidinstancia = 0
        loctpinscricao = 0
        locnrinscricao = ""

        ' Acts as the guard for the whole sub: once PORTAL_INSTANCIA exists, the audit returns
        ' True and nothing here runs again.
        If Not AuditaBaseDados("GPG", "PORTAL_INSTANCIA", " ", " ", 0) Then

            ' Each failure below either jumps to or falls through to L0, which rolls back. The
            ' exceptions are the three steps that set glbRelatorioCancelado and the early Exit Sub
            ' after the instance ID lookup, which leave the sub directly.
            Call supBeginTrans()

            ' The identity starts at 1 with step 1. The first instance inserted below therefore
            ' gets ID 1.
            glbSQL = "CREATE TABLE PORTAL_INSTANCIA ("
            glbSQL = glbSQL & " ID BIGINT IDENTITY (1,1) NOT NULL, "
            glbSQL = glbSQL & " NM_INSTANCIA VARCHAR(150) NOT NULL, "
            glbSQL = glbSQL & " PRIMARY KEY(ID)"
            glbSQL = glbSQL & ")"

            ' Each nested test proceeds when Not applied to the helper's result equals zero. For a
            ' Boolean True result, Not gives False, and False compares equal to 0. This is the
            ' same result that the plain "If Not ... Then" checks treat as success.
            If (Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.snpForOnly, glbPlataforma)) = 0 Then

                ' Index names are scoped per table in SQL Server, whose IDENTITY and WITH CHECK
                ' syntax these statements use. Reusing this name on PORTAL_INSTANCIA_CNPJ below
                ' does not collide.
                glbSQL = "CREATE UNIQUE INDEX UX_PORTAL_INSTANCIA_CNPJ ON PORTAL_INSTANCIA (NM_INSTANCIA)"

                If (Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.snpForOnly, glbPlataforma)) = 0 Then

                    ' Each instance may list several inscriptions (type plus number). The unique
                    ' index created below stops the same pair from being stored twice for one
                    ' instance.
                    glbSQL = "CREATE TABLE PORTAL_INSTANCIA_CNPJ ("
                    glbSQL = glbSQL & " ID BIGINT IDENTITY (1,1) NOT NULL, "
                    glbSQL = glbSQL & " ID_INSTANCIA BIGINT NOT NULL, "
                    glbSQL = glbSQL & " TP_INSCRICAO INT NOT NULL,"
                    glbSQL = glbSQL & " NR_INSCRICAO VARCHAR(20) NOT NULL, "
                    glbSQL = glbSQL & " PRIMARY KEY(ID)"
                    glbSQL = glbSQL & ")"

                    If (Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.snpForOnly, glbPlataforma)) = 0 Then
                        ' WITH CHECK makes the server validate existing rows when the key is
                        ' added. The table was created just above and is still empty here.
                        glbSQL = "ALTER TABLE PORTAL_INSTANCIA_CNPJ WITH CHECK "
                        glbSQL = glbSQL & " ADD CONSTRAINT FK_PORTAL_INSTANCIA_CNPJ FOREIGN KEY (ID_INSTANCIA) "
                        glbSQL = glbSQL & " REFERENCES PORTAL_INSTANCIA (ID)"
                        ' Unlike most failures in this sub, this one sets glbRelatorioCancelado
                        ' and returns directly instead of jumping to L0.
                        If Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.snpForOnly, glbPlataforma) Then
                            glbRelatorioCancelado = True
                            Exit Sub
                        End If

                        glbSQL = "CREATE UNIQUE INDEX UX_PORTAL_INSTANCIA_CNPJ ON PORTAL_INSTANCIA_CNPJ (ID_INSTANCIA, TP_INSCRICAO, NR_INSCRICAO)"
                        If (Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.snpForOnly, glbPlataforma)) = 0 Then

                            ' The seed inscription is read first from the user table. This must
                            ' happen before NR_CNPJ is dropped from PORTAL_USUARIO_SENHA further
                            ' down.
                            glbSQL = "SELECT distinct TP_INSCRICAO, NR_CNPJ FROM PORTAL_USUARIO_SENHA"
                            If (Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.snpForward, glbPlataforma, locRs1)) = 0 Then
                                ' Only the first distinct pair is kept. If users carry several
                                ' different inscriptions, all of them are placed in the one
                                ' instance created below, under the first inscription read.
                                If Not locRs1.EOF Then
                                    locRs1.MoveFirst()
                                    loctpinscricao = CShort(locRs1("TP_INSCRICAO").Value)
                                    locnrinscricao = CStr(locRs1("NR_CNPJ").Value)
                                Else
                                    ' Fallback source when no user rows exist. It must run before
                                    ' TP_INSCRICAO and NR_INSCRICAO are dropped from
                                    ' PORTAL_PARAMETROS later in this sub.
                                    glbSQL = "SELECT distinct TP_INSCRICAO, NR_INSCRICAO FROM PORTAL_PARAMETROS"
                                    If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.snpForward, glbPlataforma, locRs1) Then
                                        GoTo L0
                                    End If
                                    If Not locRs1.EOF Then
                                        locRs1.MoveFirst()
                                        loctpinscricao = CShort(locRs1("TP_INSCRICAO").Value)
                                        locnrinscricao = CStr(locRs1("NR_INSCRICAO").Value)
                                    End If
                                End If

                                ' The instance is created only for a usable inscription. For
                                ' example, a number of spaces trims to "" and a type of 0 both
                                ' skip creation, which leaves locidinstancia at 0.
                                If (Trim(locnrinscricao) <> "" And loctpinscricao > 0) Then
                                    ' The instance name is a fixed literal. The unique index on
                                    ' NM_INSTANCIA allows only one row with this name.
                                    glbSQL = "INSERT INTO PORTAL_INSTANCIA ("
                                    glbSQL = glbSQL & " NM_INSTANCIA "
                                    glbSQL = glbSQL & " ) VALUES ( "
                                    glbSQL = glbSQL & "'PortalServidor')"
                                    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
                                        GoTo L0
                                    End If

                                    ' No WHERE clause is needed: the table was created earlier in
                                    ' this run, and the insert above is its only row. The first
                                    ' row read is therefore that instance.
                                    glbSQL = "SELECT ID FROM PORTAL_INSTANCIA"
                                    If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.snpForward, glbPlataforma, locRs1) Then
                                        GoTo L0
                                    End If
                                    If Not locRs1.EOF Then
                                        ' The ID comes from a BIGINT column but is kept in a
                                        ' Short. A fresh identity (1,1) gives 1 here, which fits.
                                        locidinstancia = CShort(locRs1("ID").Value)
                                        If (locidinstancia > 0) Then
                                            glbSQL = "INSERT INTO PORTAL_INSTANCIA_CNPJ ("
                                            glbSQL = glbSQL & " ID_INSTANCIA, "
                                            glbSQL = glbSQL & " TP_INSCRICAO, "
                                            glbSQL = glbSQL & " NR_INSCRICAO"
                                            glbSQL = glbSQL & " ) VALUES ( "
                                            glbSQL = glbSQL & CStr(locidinstancia) & ", "
                                            glbSQL = glbSQL & CStr(loctpinscricao) & ", "
                                            ' Single quotes in the inscription are doubled for the
                                            ' SQL literal, so O'X is written as 'O''X'.
                                            glbSQL = glbSQL & " '" & Replace(Trim(locnrinscricao), "'", "''") & "')"
                                            If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
                                                GoTo L0
                                            End If
                                        End If
                                    Else
                                        Exit Sub
                                    End If

                                End If

                                ' The user table loses its own inscription columns; after this, a
                                ' user reaches an inscription only through ID_INSTANCIA.
                                glbSQL = "ALTER TABLE PORTAL_USUARIO_SENHA DROP COLUMN TP_INSCRICAO, NR_CNPJ  "
                                If (Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.snpForOnly, glbPlataforma)) = 0 Then
                                    ' Adding the column leaves every existing row NULL until the
                                    ' UPDATE below fills it.
                                    glbSQL = "ALTER TABLE PORTAL_USUARIO_SENHA ADD ID_INSTANCIA BIGINT"
                                    If (Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.snpForOnly, glbPlataforma)) = 0 Then
                                        ' With no instance, the column stays NULL. The NOT NULL
                                        ' change that follows then succeeds only if
                                        ' PORTAL_USUARIO_SENHA has no rows. The same rule holds
                                        ' for PORTAL_PARAMETROS, PORTAL_PESSOA and
                                        ' PORTAL_PESSOA_ARQUIVO below.
                                        If (locidinstancia > 0) Then
                                            glbSQL = "UPDATE PORTAL_USUARIO_SENHA SET ID_INSTANCIA = " & CStr(locidinstancia)
                                            If Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.snpForOnly, glbPlataforma) Then
                                                GoTo L0
                                            End If
                                        End If

                                        ' Must come after the UPDATE. Any row still NULL makes the
                                        ' ALTER fail, which ends at L0 and rolls back.
                                        glbSQL = "ALTER TABLE PORTAL_USUARIO_SENHA ALTER COLUMN ID_INSTANCIA BIGINT NOT NULL"
                                        If (Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.snpForOnly, glbPlataforma)) = 0 Then

                                            glbSQL = "ALTER TABLE PORTAL_USUARIO_SENHA WITH CHECK "
                                            glbSQL = glbSQL & " ADD CONSTRAINT FK_PORTAL_USUARIO_SENHA FOREIGN KEY (ID_INSTANCIA) "
                                            glbSQL = glbSQL & " REFERENCES PORTAL_INSTANCIA (ID)"
                                            If (Not supCreateRecordset(glbSQL, 512, Nothing, glbDataBaseODBC, TipoRecordset.snpForOnly, glbPlataforma)) = 0 Then
                                                ' The recovery table is reworked only when
                                                ' supTrataDependenciaTabela returns True. A False
                                                ' result falls through to L0 and rolls back
                                                ' everything done so far.
                                                If supTrataDependenciaTabela(glbDatabase, glbDataBaseODBC, 2, "PORTAL_RECUPERACAO_ACESSO", "", 2) Then

                                                    ' Recovery rows will point to a user by PKID instead
                                                    ' of carrying their own CPF and inscription.
                                                    glbSQL = "ALTER TABLE PORTAL_RECUPERACAO_ACESSO ADD ID_USUARIO_SENHA BIGINT"
                                                    If (Not supCreateRecordset(glbSQL, 512, Nothing, glbDataBaseODBC, TipoRecordset.snpForOnly, glbPlataforma)) = 0 Then

                                                        ' Each recovery row is matched to the user whose
                                                        ' NM_USUARIO equals its NR_CPF. No match leaves
                                                        ' NULL, and the NOT NULL change below then fails.
                                                        ' Two users with the same NM_USUARIO make the
                                                        ' subquery return several rows, which is an SQL
                                                        ' error.
                                                        glbSQL = "Update Portal_Recuperacao_Acesso"
                                                        glbSQL = glbSQL & " SET ID_USUARIO_SENHA ="
                                                        glbSQL = glbSQL & " (Select PKID From PORTAL_USUARIO_SENHA"
                                                        glbSQL = glbSQL & " Where NM_USUARIO = PORTAL_RECUPERACAO_ACESSO.NR_CPF)"
                                                        If (Not supCreateRecordset(glbSQL, 512, Nothing, glbDataBaseODBC, TipoRecordset.snpForOnly, glbPlataforma)) = 0 Then

                                                            ' Dropped only after the UPDATE has used NR_CPF to
                                                            ' find the user, so these two steps cannot be
                                                            ' swapped.
                                                            glbSQL = "ALTER TABLE PORTAL_RECUPERACAO_ACESSO DROP COLUMN NR_CPF, NR_CNPJ"
                                                            If (Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.snpForOnly, glbPlataforma)) = 0 Then

                                                                glbSQL = "ALTER TABLE PORTAL_RECUPERACAO_ACESSO ALTER COLUMN ID_USUARIO_SENHA BIGINT NOT NULL"
                                                                If (Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.snpForOnly, glbPlataforma)) = 0 Then

                                                                    ' The key checks every recovery row against
                                                                    ' PORTAL_USUARIO_SENHA.PKID. The UPDATE above filled
                                                                    ' the column only with PKID values taken from that
                                                                    ' table.
                                                                    glbSQL = "ALTER TABLE PORTAL_RECUPERACAO_ACESSO WITH CHECK"
                                                                    glbSQL = glbSQL & " ADD CONSTRAINT FK_PORTAL_RECUPERACAO_ACESSO FOREIGN KEY (ID_USUARIO_SENHA)"
                                                                    glbSQL = glbSQL & " References PORTAL_USUARIO_SENHA(PKID)"
                                                                    If (Not supCreateRecordset(glbSQL, 512, Nothing, glbDataBaseODBC, TipoRecordset.snpForOnly, glbPlataforma)) = 0 Then

                                                                        ' The old primary key is dropped so that a surrogate
                                                                        ' ID can become the key. This step must come before
                                                                        ' the new constraint of the same name is added.
                                                                        glbSQL = "ALTER TABLE PORTAL_PARAMETROS DROP CONSTRAINT PK_PORTAL_PARAMETROS"
                                                                        If (Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.snpForOnly, glbPlataforma)) = 0 Then

                                                                            ' Adding an IDENTITY column numbers the existing
                                                                            ' rows automatically, so the primary key that
                                                                            ' follows has no NULL or duplicate values.
                                                                            glbSQL = "ALTER TABLE PORTAL_PARAMETROS ADD ID BIGINT IDENTITY"
                                                                            If (Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.snpForOnly, glbPlataforma)) = 0 Then

                                                                                glbSQL = "ALTER TABLE PORTAL_PARAMETROS ADD CONSTRAINT PK_PORTAL_PARAMETROS PRIMARY KEY(ID)"
                                                                                If (Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.snpForOnly, glbPlataforma)) = 0 Then

                                                                                    ' Added before the old inscription columns are
                                                                                    ' dropped. The parameters then point to an instance
                                                                                    ' rather than to an inscription.
                                                                                    glbSQL = "ALTER TABLE PORTAL_PARAMETROS ADD ID_INSTANCIA BIGINT"
                                                                                    If (Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.snpForOnly, glbPlataforma)) = 0 Then

                                                                                        ' These columns were read as the fallback seed
                                                                                        ' earlier in this sub, so that read must stay ahead
                                                                                        ' of this drop.
                                                                                        glbSQL = "ALTER TABLE PORTAL_PARAMETROS DROP COLUMN TP_INSCRICAO, NR_INSCRICAO  "
                                                                                        If (Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.snpForOnly, glbPlataforma)) = 0 Then
                                                                                            If (locidinstancia > 0) Then
                                                                                                glbSQL = "UPDATE PORTAL_PARAMETROS SET ID_INSTANCIA = " & CStr(locidinstancia)
                                                                                                If Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.snpForOnly, glbPlataforma) Then
                                                                                                    GoTo L0
                                                                                                End If
                                                                                            End If
                                                                                            ' Same order rule as for the user table: fill the
                                                                                            ' column first, then make it NOT NULL, then add the
                                                                                            ' foreign key.
                                                                                            glbSQL = "ALTER TABLE PORTAL_PARAMETROS ALTER COLUMN ID_INSTANCIA BIGINT NOT NULL"
                                                                                            If (Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.snpForOnly, glbPlataforma)) = 0 Then

                                                                                                glbSQL = "ALTER TABLE PORTAL_PARAMETROS WITH CHECK "
                                                                                                glbSQL = glbSQL & " ADD CONSTRAINT FK_PORTAL_PARAMETROS FOREIGN KEY (ID_INSTANCIA) "
                                                                                                glbSQL = glbSQL & " REFERENCES PORTAL_INSTANCIA (ID)"
                                                                                                If (Not supCreateRecordset(glbSQL, 512, Nothing, glbDataBaseODBC, TipoRecordset.snpForOnly, glbPlataforma)) = 0 Then
                                                                                                    ' cdEmpresa is only added here. Nothing in this sub
                                                                                                    ' fills it, so existing rows keep NULL.
                                                                                                    glbSQL = "ALTER TABLE PORTAL_PESSOA ADD cdEmpresa BIGINT"
                                                                                                    If (Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.snpForOnly, glbPlataforma)) = 0 Then
                                                                                                        glbSQL = "ALTER TABLE PORTAL_PESSOA ADD ID_INSTANCIA BIGINT"
                                                                                                        If (Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.snpForOnly, glbPlataforma)) = 0 Then
                                                                                                            If (locidinstancia > 0) Then
                                                                                                                glbSQL = "UPDATE PORTAL_PESSOA SET ID_INSTANCIA = " & CStr(locidinstancia)
                                                                                                                If Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.snpForOnly, glbPlataforma) Then
                                                                                                                    GoTo L0
                                                                                                                End If
                                                                                                            End If
                                                                                                            glbSQL = "ALTER TABLE PORTAL_PESSOA ALTER COLUMN ID_INSTANCIA BIGINT NOT NULL"
                                                                                                            If (Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.snpForOnly, glbPlataforma)) = 0 Then
                                                                                                                ' Person rows are reworked only when
                                                                                                                ' supTrataDependenciaTabela returns True. Otherwise
                                                                                                                ' control falls to L0 and rolls back.
                                                                                                                If supTrataDependenciaTabela(glbDatabase, glbDataBaseODBC, 2, "PORTAL_PESSOA", "", 2) Then

                                                                                                                    ' All persons now share one instance, so NR_CPF must
                                                                                                                    ' be unique across the former inscriptions. For
                                                                                                                    ' example, two rows with the same CPF under
                                                                                                                    ' different NR_INSCRICAO values both get
                                                                                                                    ' ID_INSTANCIA 1. Creating the index then fails and
                                                                                                                    ' everything rolls back.
                                                                                                                    glbSQL = "CREATE UNIQUE INDEX UX_PORTAL_PESSOA ON PORTAL_PESSOA (ID_INSTANCIA, NR_CPF)"
                                                                                                                    If (Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.snpForOnly, glbPlataforma)) = 0 Then

                                                                                                                        glbSQL = "ALTER TABLE PORTAL_PESSOA WITH CHECK "
                                                                                                                        glbSQL = glbSQL & " ADD CONSTRAINT FK_PORTAL_PESSOA FOREIGN KEY (ID_INSTANCIA) "
                                                                                                                        glbSQL = glbSQL & " REFERENCES PORTAL_INSTANCIA (ID)"
                                                                                                                        If (Not supCreateRecordset(glbSQL, 512, Nothing, glbDataBaseODBC, TipoRecordset.snpForOnly, glbPlataforma)) = 0 Then
                                                                                                                            ' The surrogate ID is needed so that
                                                                                                                            ' PORTAL_PESSOA_ARQUIVO can refer to a person by a
                                                                                                                            ' single key, which it does further below.
                                                                                                                            glbSQL = "ALTER TABLE PORTAL_PESSOA ADD ID BIGINT IDENTITY"
                                                                                                                            If (Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.snpForOnly, glbPlataforma)) = 0 Then
                                                                                                                                glbSQL = "ALTER TABLE PORTAL_PESSOA ADD CONSTRAINT PK_PORTAL_PESSOA PRIMARY KEY(ID)"
                                                                                                                                If (Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.snpForOnly, glbPlataforma)) = 0 Then
                                                                                                                                    ' Files are stamped with the instance before being
                                                                                                                                    ' linked to persons, because the link loop below
                                                                                                                                    ' filters on ID_INSTANCIA.
                                                                                                                                    glbSQL = "ALTER TABLE PORTAL_PESSOA_ARQUIVO ADD ID_INSTANCIA BIGINT"
                                                                                                                                    If (Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.snpForOnly, glbPlataforma)) = 0 Then
                                                                                                                                        If (locidinstancia > 0) Then
                                                                                                                                            glbSQL = "UPDATE PORTAL_PESSOA_ARQUIVO SET ID_INSTANCIA = " & CStr(locidinstancia)
                                                                                                                                            If Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.snpForOnly, glbPlataforma) Then
                                                                                                                                                GoTo L0
                                                                                                                                            End If
                                                                                                                                        End If
                                                                                                                                        glbSQL = "ALTER TABLE PORTAL_PESSOA_ARQUIVO ALTER COLUMN ID_INSTANCIA BIGINT NOT NULL"
                                                                                                                                        If (Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.snpForOnly, glbPlataforma)) = 0 Then

                                                                                                                                            glbSQL = "ALTER TABLE PORTAL_PESSOA_ARQUIVO WITH CHECK "
                                                                                                                                            glbSQL = glbSQL & " ADD CONSTRAINT FK_PORTAL_PESSOA_ARQUIVO_INSTANCIA FOREIGN KEY (ID_INSTANCIA) "
                                                                                                                                            glbSQL = glbSQL & " REFERENCES PORTAL_INSTANCIA (ID)"
                                                                                                                                            ' Another failure that sets glbRelatorioCancelado
                                                                                                                                            ' and returns directly rather than jumping to L0.
                                                                                                                                            If Not supCreateRecordset(glbSQL, 512, Nothing, glbDataBaseODBC, TipoRecordset.snpForOnly, glbPlataforma) Then
                                                                                                                                                glbRelatorioCancelado = True
                                                                                                                                                Exit Sub
                                                                                                                                            End If

                                                                                                                                            ' Added as nullable so that the loop below can fill
                                                                                                                                            ' it row by row before the NOT NULL change.
                                                                                                                                            glbSQL = "ALTER TABLE PORTAL_PESSOA_ARQUIVO ADD ID_PORTAL_PESSOA BIGINT"
                                                                                                                                            If (Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.snpForOnly, glbPlataforma)) = 0 Then
                                                                                                                                                ' Reads the person key columns while they still
                                                                                                                                                ' exist; PORTAL_PESSOA loses TP_INSCRICAO and
                                                                                                                                                ' NR_INSCRICAO only after this loop.
                                                                                                                                                glbSQL = "SELECT ID, TP_INSCRICAO, NR_INSCRICAO, NR_CPF FROM PORTAL_PESSOA"
                                                                                                                                                If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.snpForward, glbPlataforma, locRs) Then GoTo L0
                                                                                                                                                If Not locRs.EOF Then
                                                                                                                                                    locRs.MoveFirst()
                                                                                                                                                    ' For each person, one UPDATE sets ID_PORTAL_PESSOA
                                                                                                                                                    ' on every file row with the same type, number, CPF
                                                                                                                                                    ' and instance. A person with no files simply
                                                                                                                                                    ' updates zero rows.
                                                                                                                                                    While Not locRs.EOF
                                                                                                                                                        glbSQL = "UPDATE PORTAL_PESSOA_ARQUIVO SET ID_PORTAL_PESSOA = " & locRs("ID").Value
                                                                                                                                                        glbSQL = glbSQL & " WHERE TP_INSCRICAO = " & locRs("TP_INSCRICAO").Value
                                                                                                                                                        glbSQL = glbSQL & " AND NR_INSCRICAO = '" & Replace(Trim(locRs("NR_INSCRICAO").Value), "'", "''") & "' "
                                                                                                                                                        ' NR_CPF is written without quotes, so it is
                                                                                                                                                        ' compared as a number. The inscription number above
                                                                                                                                                        ' is quoted and compared as text.
                                                                                                                                                        glbSQL = glbSQL & " AND NR_CPF = " & locRs("NR_CPF").Value
                                                                                                                                                        glbSQL = glbSQL & " AND ID_INSTANCIA = " & CStr(locidinstancia)
                                                                                                                                                        If Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.snpForOnly, glbPlataforma) Then
                                                                                                                                                            GoTo L0
                                                                                                                                                        End If
                                                                                                                                                        locRs.MoveNext()
                                                                                                                                                    End While
                                                                                                                                                End If
                                                                                                                                                ' Any file row that matched no person is still NULL
                                                                                                                                                ' here. The ALTER then fails and control falls to
                                                                                                                                                ' L0.
                                                                                                                                                glbSQL = "ALTER TABLE PORTAL_PESSOA_ARQUIVO ALTER COLUMN ID_PORTAL_PESSOA BIGINT NOT NULL"
                                                                                                                                                If (Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.snpForOnly, glbPlataforma)) = 0 Then
                                                                                                                                                    glbSQL = "ALTER TABLE PORTAL_PESSOA_ARQUIVO WITH CHECK "
                                                                                                                                                    glbSQL = glbSQL & " ADD CONSTRAINT FK_PORTAL_PESSOA_ARQUIVO_PESSOA FOREIGN KEY (ID_PORTAL_PESSOA) "
                                                                                                                                                    glbSQL = glbSQL & " REFERENCES PORTAL_PESSOA (ID)"
                                                                                                                                                    If Not supCreateRecordset(glbSQL, 512, Nothing, glbDataBaseODBC, TipoRecordset.snpForOnly, glbPlataforma) Then
                                                                                                                                                        glbRelatorioCancelado = True
                                                                                                                                                        Exit Sub
                                                                                                                                                    End If

                                                                                                                                                    ' Both drops depend on the link loop having run,
                                                                                                                                                    ' since it reads these columns from both tables.
                                                                                                                                                    glbSQL = "ALTER TABLE PORTAL_PESSOA DROP COLUMN TP_INSCRICAO, NR_INSCRICAO"
                                                                                                                                                    If (Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.snpForOnly, glbPlataforma)) = 0 Then
                                                                                                                                                        glbSQL = "ALTER TABLE PORTAL_PESSOA_ARQUIVO DROP COLUMN TP_INSCRICAO, NR_INSCRICAO, NR_CPF"
                                                                                                                                                        If (Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.snpForOnly, glbPlataforma)) = 0 Then
                                                                                                                                                            ' The field table gains a surrogate key so that the
                                                                                                                                                            ' per-instance table below can reference it.
                                                                                                                                                            glbSQL = "ALTER TABLE PORTAL_CAMPOBASEDADOS_CAMPO ADD ID BIGINT IDENTITY"
                                                                                                                                                            If (Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.snpForOnly, glbPlataforma)) = 0 Then

                                                                                                                                                                glbSQL = "ALTER TABLE PORTAL_CAMPOBASEDADOS_CAMPO ADD CONSTRAINT PK_PORTAL_CAMPOBASEDADOS_CAMPO PRIMARY KEY(ID)"
                                                                                                                                                                If (Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.snpForOnly, glbPlataforma)) = 0 Then

                                                                                                                                                                    ' The per-instance field flags move here. Every flag
                                                                                                                                                                    ' column is NOT NULL, which is why the copy below
                                                                                                                                                                    ' turns nulls into 0.
                                                                                                                                                                    glbSQL = "CREATE TABLE PORTAL_CAMPOBASEDADOS_CAMPO_INSTANCIA ("
                                                                                                                                                                    glbSQL = glbSQL & " ID BIGINT IDENTITY (1,1) NOT NULL, "
                                                                                                                                                                    glbSQL = glbSQL & " ID_INSTANCIA BIGINT NOT NULL, "
                                                                                                                                                                    glbSQL = glbSQL & " ID_PORTAL_CAMPOBASEDADOS_CAMPO BIGINT NOT NULL, "
                                                                                                                                                                    glbSQL = glbSQL & " IN_OBRIGATORIO SMALLINT NOT NULL,"
                                                                                                                                                                    glbSQL = glbSQL & " IN_EXIGE_ANEXO SMALLINT NOT NULL,"
                                                                                                                                                                    glbSQL = glbSQL & " IN_VISIVEL SMALLINT NOT NULL"
                                                                                                                                                                    glbSQL = glbSQL & " CONSTRAINT PK_PORTAL_CAMPOBASEDADOS_CAMPO_INSTANCIA PRIMARY KEY (ID))"

                                                                                                                                                                    If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpForOnly, glbPlataforma)) = 0 Then
                                                                                                                                                                        glbSQL = "ALTER TABLE PORTAL_CAMPOBASEDADOS_CAMPO_INSTANCIA WITH CHECK "
                                                                                                                                                                        glbSQL = glbSQL & " ADD CONSTRAINT FK_PORTAL_CAMPOBASEDADOS_CAMPO_INSTANCIA FOREIGN KEY (ID_INSTANCIA) "
                                                                                                                                                                        glbSQL = glbSQL & " REFERENCES PORTAL_INSTANCIA (ID)"
                                                                                                                                                                        If (Not supCreateRecordset(glbSQL, 512, Nothing, glbDataBaseODBC, TipoRecordset.snpForOnly, glbPlataforma)) = 0 Then
                                                                                                                                                                            glbSQL = "ALTER TABLE PORTAL_CAMPOBASEDADOS_CAMPO_INSTANCIA WITH CHECK "
                                                                                                                                                                            glbSQL = glbSQL & " ADD CONSTRAINT FK_PORTAL_CAMPOBASEDADOS_CAMPO_INSTANCIA_CAMPO FOREIGN KEY (ID_PORTAL_CAMPOBASEDADOS_CAMPO) "
                                                                                                                                                                            glbSQL = glbSQL & " REFERENCES PORTAL_CAMPOBASEDADOS_CAMPO (ID)"
                                                                                                                                                                            If (Not supCreateRecordset(glbSQL, 512, Nothing, glbDataBaseODBC, TipoRecordset.snpForOnly, glbPlataforma)) = 0 Then

                                                                                                                                                                                ' The ORDER BY sets the insertion order into the new
                                                                                                                                                                                ' table. Its identity IDs therefore follow group,
                                                                                                                                                                                ' subgroup, order and field code.
                                                                                                                                                                                glbSQL = "SELECT ID, IN_OBRIGATORIO, IN_EXIGE_ANEXO, IN_VISIVEL FROM PORTAL_CAMPOBASEDADOS_CAMPO"
                                                                                                                                                                                glbSQL = glbSQL & " ORDER BY CD_GRUPO, CD_SUBGRUPO, NR_ORDEM, CD_CAMPO_DB"
                                                                                                                                                                                If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpForward, glbPlataforma, locRs2)) = 0 Then

                                                                                                                                                                                    ' Without an instance, no flags are copied. The old
                                                                                                                                                                                    ' flag columns are still dropped below, so their
                                                                                                                                                                                    ' values are lost in that case.
                                                                                                                                                                                    If locidinstancia > 0 Then
                                                                                                                                                                                        If Not locRs2.EOF Then
                                                                                                                                                                                            locRs2.MoveFirst()
                                                                                                                                                                                            While Not locRs2.EOF
                                                                                                                                                                                                glbSQL = "INSERT INTO PORTAL_CAMPOBASEDADOS_CAMPO_INSTANCIA ( "
                                                                                                                                                                                                glbSQL = glbSQL & "  ID_INSTANCIA "
                                                                                                                                                                                                glbSQL = glbSQL & " ,ID_PORTAL_CAMPOBASEDADOS_CAMPO "
                                                                                                                                                                                                glbSQL = glbSQL & " ,IN_OBRIGATORIO "
                                                                                                                                                                                                glbSQL = glbSQL & " ,IN_EXIGE_ANEXO "
                                                                                                                                                                                                glbSQL = glbSQL & " ,IN_VISIVEL) "
                                                                                                                                                                                                glbSQL = glbSQL & " VALUES ( "
                                                                                                                                                                                                glbSQL = glbSQL & CStr(locidinstancia)
                                                                                                                                                                                                glbSQL = glbSQL & "," & locRs2("ID").Value
                                                                                                                                                                                                ' Nulls become 0 for each flag. For example, field
                                                                                                                                                                                                ' ID 7 with flags 1, NULL and 1 under instance 1
                                                                                                                                                                                                ' gives "VALUES ( 1,7,1,0,1 )".
                                                                                                                                                                                                glbSQL = glbSQL & "," & If(IsNull(locRs2("in_obrigatorio").Value), 0, locRs2("in_obrigatorio").Value)
                                                                                                                                                                                                glbSQL = glbSQL & "," & If(IsNull(locRs2("in_exige_anexo").Value), 0, locRs2("in_exige_anexo").Value)
                                                                                                                                                                                                glbSQL = glbSQL & "," & If(IsNull(locRs2("in_visivel").Value), 0, locRs2("in_visivel").Value)
                                                                                                                                                                                                glbSQL = glbSQL & " ) "
                                                                                                                                                                                                If Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.snpForOnly, glbPlataforma) Then
                                                                                                                                                                                                    GoTo L0
                                                                                                                                                                                                End If
                                                                                                                                                                                                locRs2.MoveNext()
                                                                                                                                                                                            End While
                                                                                                                                                                                        End If
                                                                                                                                                                                    End If

                                                                                                                                                                                    ' Runs only after the copy, because the loop reads
                                                                                                                                                                                    ' these three columns from the current row.
                                                                                                                                                                                    glbSQL = "ALTER TABLE PORTAL_CAMPOBASEDADOS_CAMPO DROP COLUMN IN_OBRIGATORIO, IN_EXIGE_ANEXO, IN_VISIVEL"
                                                                                                                                                                                    If (Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.snpForOnly, glbPlataforma)) = 0 Then
                                                                                                                                                                                        ' NR_CPF is FLOAT here, matching the unquoted
                                                                                                                                                                                        ' numeric CPF comparison used for file rows above.
                                                                                                                                                                                        glbSQL = "CREATE TABLE PORTAL_CONTROLE_ACESSO_CPF ("
                                                                                                                                                                                        glbSQL = glbSQL & " ID BIGINT IDENTITY (1,1) NOT NULL, "
                                                                                                                                                                                        glbSQL = glbSQL & " ID_INSTANCIA BIGINT NOT NULL, "
                                                                                                                                                                                        glbSQL = glbSQL & " NR_CPF FLOAT NOT NULL,"
                                                                                                                                                                                        glbSQL = glbSQL & " DT_CONTROLE DATETIME NOT NULL,"
                                                                                                                                                                                        glbSQL = glbSQL & " DT_ALTERACAO DATETIME,"
                                                                                                                                                                                        glbSQL = glbSQL & " CD_USUARIO SMALLINT, "
                                                                                                                                                                                        glbSQL = glbSQL & " NM_USUARIO VARCHAR(30), "
                                                                                                                                                                                        glbSQL = glbSQL & " IN_STATUS SMALLINT NOT NULL"
                                                                                                                                                                                        glbSQL = glbSQL & " CONSTRAINT PK_PORTAL_CONTROLE_ACESSO_CPF PRIMARY KEY (ID))"

                                                                                                                                                                                        If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpForOnly, glbPlataforma)) = 0 Then
                                                                                                                                                                                            ' The unique index is on NR_CPF alone, not on
                                                                                                                                                                                            ' instance plus CPF, so each CPF may appear only
                                                                                                                                                                                            ' once in the whole table.
                                                                                                                                                                                            glbSQL = "CREATE UNIQUE INDEX UX_PORTAL_CONTROLE_ACESSO_CPF ON PORTAL_CONTROLE_ACESSO_CPF (NR_CPF)"
                                                                                                                                                                                            If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpForOnly, glbPlataforma)) = 0 Then
                                                                                                                                                                                                glbSQL = "ALTER TABLE PORTAL_CONTROLE_ACESSO_CPF WITH CHECK "
                                                                                                                                                                                                glbSQL = glbSQL & " ADD CONSTRAINT FK_PORTAL_CONTROLE_ACESSO_CPF FOREIGN KEY (ID_INSTANCIA) "
                                                                                                                                                                                                glbSQL = glbSQL & " REFERENCES PORTAL_INSTANCIA (ID)"
                                                                                                                                                                                                If (Not supCreateRecordset(glbSQL, 512, Nothing, glbDataBaseODBC, TipoRecordset.snpForOnly, glbPlataforma)) = 0 Then
                                                                                                                                                                                                    ' The only commit in this sub, reached after the
                                                                                                                                                                                                    ' last foreign key succeeds. Exit Sub keeps control
                                                                                                                                                                                                    ' from reaching L0, which would otherwise log and
                                                                                                                                                                                                    ' roll back.
                                                                                                                                                                                                    Call supCommitTrans()
                                                                                                                                                                                                    Exit Sub
                                                                                                                                                                                                End If
                                                                                                                                                                                            End If
                                                                                                                                                                                        End If
                                                                                                                                                                                    End If

                                                                                                                                                                                End If
                                                                                                                                                                            End If
                                                                                                                                                                        End If
                                                                                                                                                                    End If

                                                                                                                                                                End If
                                                                                                                                                            End If
                                                                                                                                                        End If
                                                                                                                                                    End If

                                                                                                                                                End If
                                                                                                                                            End If
                                                                                                                                        End If

                                                                                                                                    End If
                                                                                                                                End If
                                                                                                                            End If
                                                                                                                        End If
                                                                                                                    End If
                                                                                                                End If
                                                                                                            End If
                                                                                                        End If
                                                                                                    End If
                                                                                                End If
                                                                                            End If
                                                                                        End If
                                                                                    End If
                                                                                End If
                                                                            End If
                                                                        End If
                                                                    End If
                                                                End If
                                                            End If

                                                        End If

                                                    End If

                                                End If

                                            End If

                                        End If

                                    End If

                                End If

                            End If

                        End If

                    End If

                End If
            End If

' Reached by every explicit GoTo L0 and by any nested step whose check fails, since those paths
' fall out past all the End If lines.
L0:
            ' Logs first, so glbSQL still holds the statement that failed when it is written out;
            ' the rollback follows.
            Call subTrataErro()
            Call supRollback()

        End If

    End Sub

End Module
