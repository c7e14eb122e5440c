' Applies one database upgrade step to the payroll system. AtualizaVersao5180107 opens a
' transaction, runs the eSocial structure update, calls each helper below in a fixed order, and
' then records the new version and commits. Most helpers check for an existing table, column or
' row before changing anything, using AuditaBaseDados_AuditaDB or a catalog query, so those skip
' work already done when rerun. The helpers share global state: glbSQL holds the statement being
' built and is what subTrataErro writes to locFile, and glbSnapShot is read after
' supCreateRecordset calls made without a recordset argument. Statements go either to the general
' database (glbDataBase/glbDataBaseODBC, audited as "GPG") or to the company database
' (glbDataBaseEmpresa/glbDatabaseEmpresaODBC, audited as "GP").
Imports VBLibrary
Imports SULibrary

Module DatabaseSchemaUpgrade2

    ''' <summary>
    ''' Calls VI_ActiveDirectory first, because that routine may create ParametrosGP with
    ''' IN_CTRL_UNICO_MATRICULAS already in it, and the audit check then skips the ALTER. The ALTER
    ''' only runs when the table already existed without the column, since VI_ActiveDirectory adds
    ''' only the AD_ columns to an existing table. A failed ALTER is logged by subTrataErro and not
    ''' raised.
    ''' </summary>
    Private Sub AdicionaCampoControleUnicoMatricula()
        VI_ActiveDirectory()

        If Not AuditaBaseDados_AuditaDB("GPG", "ParametrosGP", "IN_CTRL_UNICO_MATRICULAS", " ", 0) Then
            glbSQL = "ALTER TABLE ParametrosGP ADD IN_CTRL_UNICO_MATRICULAS INT"
            If Not supExecutaSQL(glbSQL, MSG, glbDataBaseODBC) Then
                subTrataErro()
            End If
        End If
    End Sub

    ''' <summary>
    ''' For each row of Rolempresas, looks in that company's physical database (nmFisicoDB) for a
    ''' NM_ACTIVE_DIRECTORY column on user table Pessoa, and adds it as VARCHAR(50) NULL when the
    ''' lookup returns no row. It then makes sure ParametrosGP in the general database has AD_ADMIN,
    ''' AD_PWD and AD_EMAIL, either by creating the whole table or by adding each missing column.
    ''' </summary>
    Private Sub VI_ActiveDirectory()

        Dim rsEmpresas As DAORecordset
        Dim rsColuna As DAORecordset

        ' If the company list cannot be opened, the routine ends without touching ParametrosGP.
        If Not supCreateRecordset("Select * From Rolempresas", NADA, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynaset, glbPlataforma, rsEmpresas) Then Exit Sub

        While Not rsEmpresas.EOF

            ' The database name is spliced into three-part names (db.dbo.syscolumns), so one
            ' company connection can query each company's catalog. Only the presence of a row is
            ' tested.
            If Not supCreateRecordset("SELECT syscolumns.name, length" &
                                      " From " & rsEmpresas("nmFisicoDB").Value & ".dbo.syscolumns, " & rsEmpresas("nmFisicoDB").Value & ".dbo.sysobjects" &
                                      " Where syscolumns.id = sysobjects.id" &
                                      " AND syscolumns.id = sysobjects.id" &
                                      " AND sysobjects.xtype = 'U'" &
                                      " AND sysobjects.Name = 'Pessoa'" &
                                      " AND syscolumns.name = 'NM_ACTIVE_DIRECTORY'" &
                                      " AND sysobjects.id = syscolumns.id;",
                                      NADA, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynaset, glbPlataforma, rsColuna) Then Exit Sub

            ' EOF means the column is absent. If this ALTER fails, the loop exits and later
            ' companies, as well as the ParametrosGP step, are not processed.
            If rsColuna.EOF Then
                If Not supCreateRecordset("ALTER TABLE " & rsEmpresas("nmFisicoDB").Value & ".dbo.Pessoa ADD NM_ACTIVE_DIRECTORY VARCHAR(50) NULL",
                                          NADA, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpForwardOnly, glbPlataforma) Then Exit Sub
            End If

            rsColuna.Close()
            rsEmpresas.MoveNext()

        End While

        rsEmpresas.Close()

        ' An empty column argument checks for the table itself. A new table gets all four columns
        ' at once, while the Else branch adds only the three AD_ columns and leaves
        ' IN_CTRL_UNICO_MATRICULAS to AdicionaCampoControleUnicoMatricula.
        If Not AuditaBaseDados_AuditaDB("GPG", "ParametrosGP", "", "", 0) Then
            glbSQL = "CREATE TABLE ParametrosGP ("
            glbSQL = glbSQL & " AD_ADMIN varchar(256) NULL,"
            glbSQL = glbSQL & " AD_PWD varchar(256) NULL,"
            glbSQL = glbSQL & " AD_EMAIL varchar(256) NULL,"
            glbSQL = glbSQL & " IN_CTRL_UNICO_MATRICULAS INT)"
            ' The results of these DDL calls are not tested, so the routine continues whatever
            ' they return.
            supCreateRecordset(glbSQL, NADA, glbDataBase, glbDataBaseODBC, TipoRecordset.tpForwardOnly, glbPlataforma)
        Else
            If Not AuditaBaseDados_AuditaDB("GPG", "ParametrosGP", "AD_ADMIN", "A", 0) Then
                glbSQL = "ALTER TABLE ParametrosGP ADD AD_ADMIN VARCHAR(256) NULL "
                supCreateRecordset(glbSQL, NADA, glbDataBase, glbDataBaseODBC, TipoRecordset.tpForwardOnly, glbPlataforma)
            End If

            If Not AuditaBaseDados_AuditaDB("GPG", "ParametrosGP", "AD_PWD", "A", 0) Then
                glbSQL = "ALTER TABLE ParametrosGP ADD AD_PWD VARCHAR(256) NULL "
                supCreateRecordset(glbSQL, NADA, glbDataBase, glbDataBaseODBC, TipoRecordset.tpForwardOnly, glbPlataforma)
            End If

            If Not AuditaBaseDados_AuditaDB("GPG", "ParametrosGP", "AD_EMAIL", "A", 0) Then
                glbSQL = "ALTER TABLE ParametrosGP ADD AD_EMAIL VARCHAR(256) NULL "
                supCreateRecordset(glbSQL, NADA, glbDataBase, glbDataBaseODBC, TipoRecordset.tpForwardOnly, glbPlataforma)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Entry point for this version step. Every change below runs inside the transaction opened by
    ''' supBeginTrans. It is committed only when supAtualizaVersao and AtualizaVersaoEmpresa both
    ''' succeed. A runtime error, a failed eSocial update or a false version update all reach Erro,
    ''' which rolls back and sets glbRelatorioCancelado. Order matters: Cria_Tabela_Arquivo must
    ''' come before Ajusta_Registro_Concurso, whose foreign key references ARQUIVO(ID).
    ''' </summary>
    Public Sub AtualizaVersao5180107()
        ' The reference date is read before On Error is enabled, so a failure here raises to the
        ' caller instead of reaching Erro.
        glbDtRef = LeDataReferencia
        On Error GoTo Erro
        supBeginTrans()

        Dim cNotificador As New clsNotificador
        Dim objAtualiza As New clseSocialAtualiza
        ' On failure the error SQL, number and description are logged. There is no Exit Sub, so
        ' execution skips the Else and falls into Erro, rolling back.
        If Not objAtualiza.Atualiza_eSocial(cNotificador, "02.04.02") Then
            VB6FileMethods.FilePrintLine6(locFile, objAtualiza.ErrSql)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(objAtualiza.ErrNumber) & " - " & objAtualiza.ErrDescription)
        Else
            Dim objEsocialEstrutura As New clseSocialEstrutura
            ' Exits here, and at the other checks that log through subTrataErro, return before
            ' Erro, so neither supCommitTrans nor supRollback runs on those paths.
            If Not objEsocialEstrutura.PopulaTabela("02.04.02") Then
                subTrataErro()
                Exit Sub
            End If

            Call AdicionaCampoControleUnicoMatricula()

            Call AtualizaParametroIntegracaoContabilinFeriasAnaliticas()

            Call VI_Atualiza_Portal_inCertidao()

            If Not VI_Atualiza_eSocial_Diagnostico() Then
                subTrataErro()
                Exit Sub
            End If

            VI_Atualiza_Descricao_Lotacao()

            eSocial_RecriaTabelaCertificado()

            Call Cria_Tabela_Arquivo()
            Call Ajusta_Registro_Concurso()

            Call VI_SalvaMovimentoVariavel_FolhaComplementar()

            Call VI_AlteraICMovimento_DesprezaSintetico()

            ' The result is ignored; the call changes nothing unless the company's state
            ' abbreviation is ES.
            CriaTabela_Filial_ES()

            Call AumentaTamanhoColunaNM_EVENTO()

            If Not AcessoAdministradorExclusaoEventos() Then
                subTrataErro()
                Exit Sub
            End If

            ' Both version records are set to 5180107. Only when both calls succeed is the work
            ' committed; otherwise control continues into Erro.
            If supAtualizaVersao(5180107, 5180107) Then
                If AtualizaVersaoEmpresa(5180107, 5180107) Then
                    supCommitTrans()
                    Exit Sub
                End If
            End If
        End If

Erro:
        supRollback()
        glbRelatorioCancelado = True
    End Sub

    ''' <summary>
    ''' Only cdMatriculaAjustada is checked. When it is missing, all four adjusted-key columns are
    ''' added. Each statement goes through zzzExecutaSqlEmpresa, which raises on failure, and that
    ''' error propagates to the On Error handler in AtualizaVersao5180107, rolling back the whole
    ''' step.
    ''' </summary>
    Private Sub VI_AlteraICMovimento_DesprezaSintetico()
        If Not AuditaBaseDados_AuditaDB("GP", "ICMOVIMENTO", "cdMatriculaAjustada", " ", 0) Then

            ' DEFAULT 0 fills existing rows, which NOT NULL requires when a column is added to a
            ' table that already holds data.
            glbSQL = "ALTER TABLE ICMOVIMENTO ADD cdMatriculaAjustada INT NOT NULL DEFAULT 0"
            zzzExecutaSqlEmpresa(glbSQL)

            glbSQL = "ALTER TABLE ICMOVIMENTO ADD sqContratoAjustado SMALLINT NOT NULL DEFAULT 0"
            zzzExecutaSqlEmpresa(glbSQL)

            glbSQL = "ALTER TABLE ICMOVIMENTO ADD cdVerbaAjustada SMALLINT NOT NULL DEFAULT 0"
            zzzExecutaSqlEmpresa(glbSQL)

            glbSQL = "ALTER TABLE ICMOVIMENTO ADD cdLocalContabilAjustado SMALLINT NOT NULL DEFAULT 0"
            zzzExecutaSqlEmpresa(glbSQL)
        End If
    End Sub

    ''' <summary>
    ''' Raises a runtime error whose description is glbMensagemErroODBC. This turns a False return
    ''' from the SQL helpers into an error that the caller's On Error handler can catch.
    ''' </summary>
    Private Sub zzzThrowErr()
        Err.Raise(vbObjectError, "", glbMensagemErroODBC)
    End Sub

    ''' <summary>
    ''' Runs parSQL on the company connection and raises through zzzThrowErr when supExecutaSQL
    ''' returns False.
    ''' </summary>
    Private Sub zzzExecutaSqlEmpresa(parSQL As String)
        If Not supExecutaSQL(parSQL, SQL, glbDatabaseEmpresaODBC) Then
            zzzThrowErr()
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the company's state is ES and ES_FILIAL either already exists or was just
    ''' created with its foreign key to FILIAL(CDFILIAL). It returns False for any other state, for
    ''' no state at all, or when either DDL statement fails. The table is created before the
    ''' constraint because the ALTER needs the table to exist.
    ''' </summary>
    Public Function CriaTabela_Filial_ES() As Boolean

        Dim gsgUF As String = RetornaSiglaUFEmpresa()
        CriaTabela_Filial_ES = False

        If gsgUF = "ES" Then
            If Not AuditaBaseDados_AuditaDB("GP", "ES_FILIAL", " ", " ", 0) Then

                glbSQL = " CREATE TABLE ES_FILIAL("
                glbSQL = glbSQL & "     CD_FILIAL smallint NOT NULL,"
                glbSQL = glbSQL & "     CD_EMPRESA_BANESTES int NOT NULL)"
                If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpForwardOnly, glbPlataforma) Then Exit Function

                ' The constraint name contains a hyphen, so it is bracketed.
                glbSQL = "ALTER TABLE ES_FILIAL ADD CONSTRAINT [FK_FILIAL-ES_FILIAL] "
                glbSQL = glbSQL & "     FOREIGN KEY (CD_FILIAL) REFERENCES FILIAL (CDFILIAL)"
                If Not supExecutaSQL(glbSQL, MSG, glbDatabaseEmpresaODBC) Then Exit Function

            End If
            CriaTabela_Filial_ES = True
        End If
    End Function

    ''' <summary>
    ''' Joins Empresa to Filial on the company's cdFilial, takes cdPais and cdUF from the first row,
    ''' and looks them up in UnidadeFederacao on the general database to return sgUF. If either
    ''' query fails or returns no row, the function ends without assigning a value, and the caller's
    ''' comparison with "ES" is then false.
    ''' </summary>
    Private Function RetornaSiglaUFEmpresa() As String

        Dim rsFilial As DAORecordset

        glbSQL = "SELECT * FROM Empresa, Filial WHERE Filial.cdFilial = Empresa.cdFilial "
        If Not supCreateRecordset(glbSQL, NADA, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynaset, glbPlataforma, rsFilial) Then Exit Function

        If Not rsFilial.EOF Then
            glbSQL = "SELECT * FROM UnidadeFederacao"
            ' cdPais and cdUF are concatenated unquoted, so SQL treats them as numbers.
            glbSQL = glbSQL & " WHERE cdPais = " & rsFilial("cdPais").Value
            glbSQL = glbSQL & " AND   cdUF =" & rsFilial("cdUF").Value
            ' No recordset argument is passed, so the result is read from glbSnapShot below.
            If Not supCreateRecordset(glbSQL, NADA, glbDatabase, glbDataBaseODBC, TipoRecordset.tpDynaset, glbPlataforma) Then Exit Function

            If Not glbSnapShot.EOF Then
                RetornaSiglaUFEmpresa = glbSnapShot("sgUF").Value
            End If
            glbSnapShot.Close()
        End If

        rsFilial.Close()
    End Function

    ''' <summary>
    ''' Creates the ARQUIVO table in the company database when it is absent. Its primary key is an
    ''' identity bigint ID, and the file content is stored as IMAGE alongside name, extension, size,
    ''' dates, description and a compressed flag. A failure is logged through subTrataErro and not
    ''' reported to the caller.
    ''' </summary>
    Private Sub Cria_Tabela_Arquivo()
        If Not AuditaBaseDados_AuditaDB("GP", "ARQUIVO", " ", " ", 0) Then

            glbSQL = "CREATE TABLE ARQUIVO ("
            glbSQL = glbSQL & "ID bigint IDENTITY(1,1) NOT NULL, "
            glbSQL = glbSQL & "NM_ARQUIVO varchar (500) NULL, "
            glbSQL = glbSQL & "DS_EXTENSAO varchar (5) NULL, "
            glbSQL = glbSQL & "NR_SIZE float NULL, "
            glbSQL = glbSQL & "DT_ARQUIVO datetime NULL, "
            glbSQL = glbSQL & "DS_ARQUIVO varchar(100) NULL, "
            glbSQL = glbSQL & "IN_COMPACTADO smallint NULL, "
            glbSQL = glbSQL & "SB_ARQUIVO IMAGE NULL, "
            glbSQL = glbSQL & "DT_GRAVACAO datetime NULL  "
            glbSQL = glbSQL & "CONSTRAINT PK_ARQUIVO PRIMARY KEY (ID))"
            If Not supCreateRecordset(glbSQL, NADA, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpForwardOnly, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

        End If
    End Sub


    ''' <summary>
    ''' Copies, then deletes, MOVIMENTOVARIAVEL rows that meet three conditions: TpCalculo is 10,
    ''' the matching HabilitacaoCalculo row has inSituacao E, and the competence date is before the
    ''' latest type-9 DtCompetencia. The insert skips rows already in MOVIMENTOVARIAVEL_Historico by
    ''' the full key, so a rerun adds no duplicates. The delete uses the same join and filters, so
    ''' each deleted row has a history copy.
    ''' </summary>
    Private Sub VI_SalvaMovimentoVariavel_FolhaComplementar()

        ' INSERT ... SELECT without a column list depends on MOVIMENTOVARIAVEL_Historico having
        ' exactly these twelve columns in this order.
        glbSQL = " insert into MOVIMENTOVARIAVEL_Historico"
        glbSQL = glbSQL & " SELECT "
        glbSQL = glbSQL & "    MV.CdMatricula,"
        glbSQL = glbSQL & "    MV.SqContrato,"
        glbSQL = glbSQL & "    MV.TpCalculo,"
        glbSQL = glbSQL & "    MV.sqHabilitacao,"
        glbSQL = glbSQL & "    MV.SqIntegracao,"
        glbSQL = glbSQL & "    MV.CdVerba,"
        glbSQL = glbSQL & "    MV.InRetificacao,"
        glbSQL = glbSQL & "    MV.SqMovimento,"
        glbSQL = glbSQL & "    MV.DtCompetencia,"
        glbSQL = glbSQL & "    MV.VlMovimento,"
        glbSQL = glbSQL & "    MV.nrCPF,"
        glbSQL = glbSQL & "    MV.nrMesesAcumulados"
        glbSQL = glbSQL & " FROM MOVIMENTOVARIAVEL MV"

        glbSQL = glbSQL & " INNER JOIN HabilitacaoCalculo HC ON " & " (HC.DTCOMPETENCIA = MV.DTCOMPETENCIA AND HC.TPCALCULO = MV.TPCALCULO AND HC.SQHABILITACAO = MV.SQHABILITACAO )"

        glbSQL = glbSQL & " where not exists(Select MOVIMENTOVARIAVEL_Historico.cdMatricula from MOVIMENTOVARIAVEL_Historico"
        glbSQL = glbSQL & "                   where MOVIMENTOVARIAVEL_Historico.cdMatricula = MV.cdMatricula"
        glbSQL = glbSQL & "                   and   MOVIMENTOVARIAVEL_Historico.SqContrato = MV.SqContrato"
        glbSQL = glbSQL & "                   and   MOVIMENTOVARIAVEL_Historico.TpCalculo = MV.TpCalculo"
        glbSQL = glbSQL & "                   and   MOVIMENTOVARIAVEL_Historico.sqHabilitacao = MV.sqHabilitacao"
        glbSQL = glbSQL & "                   and   MOVIMENTOVARIAVEL_Historico.SqIntegracao = MV.SqIntegracao"
        glbSQL = glbSQL & "                   and   MOVIMENTOVARIAVEL_Historico.CdVerba = MV.CdVerba"
        glbSQL = glbSQL & "                   and   MOVIMENTOVARIAVEL_Historico.InRetificacao = MV.InRetificacao"
        glbSQL = glbSQL & "                   and   MOVIMENTOVARIAVEL_Historico.SqMovimento = MV.SqMovimento"
        glbSQL = glbSQL & "                   and   MOVIMENTOVARIAVEL_Historico.DtCompetencia = MV.DtCompetencia)"

        ' Example: if the newest type-9 competence is month M, type-10 movements from months
        ' before M are archived and those from M onward stay. With no type-9 row the subquery
        ' yields NULL, the comparison is never true, and nothing is copied or deleted.
        glbSQL = glbSQL & " AND MV.DTCOMPETENCIA < (SELECT TOP 1 DTCOMPETENCIA FROM HABILITACAOCALCULO WHERE TPCALCULO = 9 ORDER BY DTCOMPETENCIA DESC)"

        glbSQL = glbSQL & " AND MV.TPCALCULO = 10 "
        glbSQL = glbSQL & " AND HC.inSituacao = " & Chr(34) & supDuplicaAspas("E") & Chr(34)

        ' If the insert fails, the routine exits before the delete, so no row is removed without
        ' first being copied.
        If Not supCreateRecordset(glbSQL, NADA, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpForwardOnly, glbPlataforma) Then Exit Sub

        ' A T-SQL DELETE with an alias and a join, removing the MV rows matched by the same
        ' conditions as the insert above.
        glbSQL = "DELETE MV FROM MOVIMENTOVARIAVEL MV"
        glbSQL = glbSQL & " INNER JOIN HabilitacaoCalculo HC ON " & " (HC.DTCOMPETENCIA = MV.DTCOMPETENCIA AND HC.TPCALCULO = MV.TPCALCULO AND HC.SQHABILITACAO = MV.SQHABILITACAO )"
        glbSQL = glbSQL & " WHERE "
        glbSQL = glbSQL & "  MV.DTCOMPETENCIA < (SELECT TOP 1 DTCOMPETENCIA FROM HABILITACAOCALCULO WHERE TPCALCULO = 9 ORDER BY DTCOMPETENCIA DESC)"
        glbSQL = glbSQL & " AND MV.TPCALCULO = 10 "
        glbSQL = glbSQL & " AND HC.inSituacao = " & Chr(34) & supDuplicaAspas("E") & Chr(34)

        If Not supCreateRecordset(glbSQL, NADA, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpForwardOnly, glbPlataforma) Then Exit Sub

    End Sub

    ''' <summary>
    ''' Runs only while CONC_CONCURSO lacks ID_ARQUIVO. It adds the column and its foreign key.
    ''' Then, for each contest with a document path and no ID_ARQUIVO, it stores the file through
    ''' clsArquivoBLL and writes the new ARQUIVO key back to the contest. A file that fails to save
    ''' is logged and the loop continues. A failed setup step or UPDATE logs and returns the default
    ''' False; otherwise the function returns True, including when the column already existed.
    ''' </summary>
    Private Function Ajusta_Registro_Concurso() As Boolean

        Dim obj As DAORecordset
        Dim strErro As String = ""

        Dim objArquivoBLL As New clsArquivoBLL()

        If Not AuditaBaseDados_AuditaDB("GP", "CONC_CONCURSO", "ID_ARQUIVO", "", 0) Then

            If Not Cria_Campo_id_Arquivo_Concurso() Then
                subTrataErro()
                Exit Function
            End If

            ' Right after the column is added, every row has NULL ID_ARQUIVO, so this selects all
            ' contests with a non-empty path. Rows whose path is NULL are excluded as well,
            ' because NULL <> '' is not true.
            glbSQL = "select * from conc_concurso where dsCaminhoDocumentoDigital <> '' AND ID_ARQUIVO IS NULL "
            If Not supConsultaSQL(glbSQL, SQL, glbDatabaseEmpresaODBC, obj) Then
                subTrataErro()
                Exit Function
            End If

            If Not obj.EOF Then
                VB6FileMethods.FilePrintLine6(locFile, "Atualização Módulo Concurso, Caminho do Arquivo Publicação, gravação em banco de dados. ")
                VB6FileMethods.FilePrintLine6(locFile, " ")
            End If

            While Not obj.EOF

                strErro = ""
                If Trim(obj("dsCaminhoDocumentoDigital").Value) <> "" Then
                    objArquivoBLL.CaminhoArquivo = obj("dsCaminhoDocumentoDigital").Value
                    ' ID is set to 0 before each save. After a successful Grava, the code reads ID
                    ' as the ARQUIVO key to store in the contest row.
                    objArquivoBLL.ID = 0
                    If Not objArquivoBLL.Grava() Then
                        ' When Grava fails but TemErro reports no error, strErro stays empty and
                        ' nothing is logged for that row.
                        If objArquivoBLL.TemErro() = True Then
                            strErro = "Concurso "
                            strErro = strErro & VB6Methods.Format6(obj("cdNroAno").Value, "0000/0000", 0, 0)
                            ' A cdTipoConcurso of 0 is reported as a public contest; any other
                            ' value is reported as a selective process.
                            strErro = strErro & IIf(obj("cdTipoConcurso").Value = 0, " Tipo Concurso Público", " Tipo Processo Seletivo")
                            strErro = strErro & ", " & objArquivoBLL.ObtemErro
                        End If
                    Else
                        If Not supExecutaSQL("UPDATE CONC_Concurso SET ID_ARQUIVO = " & objArquivoBLL.ID & " WHERE ID = " & obj("ID").Value, SQL, glbDatabaseEmpresaODBC) Then
                            subTrataErro()
                            Exit Function
                        End If
                    End If
                End If

                If Trim(strErro) <> "" Then
                    VB6FileMethods.FilePrintLine6(locFile, strErro)
                End If

                obj.MoveNext()

            End While

            obj.Close()

        End If

        objArquivoBLL = Nothing
        Ajusta_Registro_Concurso = True

    End Function

    ''' <summary>
    ''' Adds CONC_CONCURSO.ID_ARQUIVO as bigint, matching ARQUIVO.ID, then adds a foreign key to
    ''' ARQUIVO(ID), so ARQUIVO must already exist. Returns True only when both statements run. If
    ''' the column already exists it returns False, but its one caller only invokes it after finding
    ''' the column absent.
    ''' </summary>
    Private Function Cria_Campo_id_Arquivo_Concurso() As Boolean
        Cria_Campo_id_Arquivo_Concurso = False
        If Not AuditaBaseDados_AuditaDB("GP", "CONC_CONCURSO", "ID_ARQUIVO", "", 0) Then

            glbSQL = "ALTER TABLE CONC_CONCURSO ADD ID_ARQUIVO bigINT"
            If Not supExecutaSQL(glbSQL, MSG, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

            glbSQL = "ALTER TABLE CONC_CONCURSO ADD CONSTRAINT [FK_ARQUIVO_CONCCONC] "
            glbSQL = glbSQL & "      FOREIGN KEY (ID_ARQUIVO) REFERENCES ARQUIVO (ID)"
            If Not supExecutaSQL(glbSQL, MSG, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

            Cria_Campo_id_Arquivo_Concurso = True
        End If
    End Function

    ''' <summary>
    ''' Copies nmLotacao into dsLotacao where dsLotacao is empty. Rows whose dsLotacao is NULL do
    ''' not match = ''. The result is not checked.
    ''' </summary>
    Private Sub VI_Atualiza_Descricao_Lotacao()

        glbSQL = "Update Lotacao set dsLotacao = nmLotacao "
        glbSQL = glbSQL & " where dsLotacao = '' "
        supCreateRecordset(glbSQL, SQL, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpForwardOnly, glbPlataforma)

    End Sub

    ''' <summary>
    ''' Rebuilds eSocial_CERTIFICADO_DIGITAL in the general database only while NR_INSCRICAO is
    ''' still FLOAT. It drops the table, then recreates it with NR_INSCRICAO as VARCHAR(50) and a
    ''' unique index on (TP_INSCRICAO, NR_INSCRICAO). Rows in the dropped table are not copied over.
    ''' Returns True only when both the table and the index are created; if the column is missing or
    ''' has another type, it does nothing and returns False.
    ''' </summary>
    Private Function eSocial_RecriaTabelaCertificado() As Boolean

        eSocial_RecriaTabelaCertificado = False

        If Not ExisteCampoPorTipoNaTabela("eSocial_CERTIFICADO_DIGITAL", "NR_INSCRICAO", "FLOAT") Then
            Exit Function
        End If

        glbSQL = "DROP TABLE eSocial_CERTIFICADO_DIGITAL"
        If Not supCreateRecordset(glbSQL, NADA, glbDataBase, glbDataBaseODBC, TipoRecordset.tpForwardOnly, glbPlataforma) Then
            eSocial_RecriaTabelaCertificado = False
        End If

        ' The table is checked again after the DROP, so the create is skipped if the table still
        ' exists.
        If Not AuditaBaseDados_AuditaDB("GPG", "eSocial_CERTIFICADO_DIGITAL", "", "", 0) Then
            glbSQL = "CREATE TABLE eSocial_CERTIFICADO_DIGITAL ("
            glbSQL = glbSQL & " ID BIGINT IDENTITY (1,1) NOT NULL,"
            glbSQL = glbSQL & " TP_INSCRICAO SMALLINT NOT NULL,"
            glbSQL = glbSQL & " NR_INSCRICAO VARCHAR(50) NOT NULL, "
            glbSQL = glbSQL & " NM_CERTIFICADO VARCHAR(100) NULL, "
            glbSQL = glbSQL & " DS_SENHA VARCHAR(100) NULL, "
            glbSQL = glbSQL & " NM_ARQUIVO VARCHAR(256) NULL, "
            glbSQL = glbSQL & " SB_CERTIFICADO_DIGITAL IMAGE,"
            glbSQL = glbSQL & " CONSTRAINT PK_eSocial_CERTIFICADO_DIGITAL PRIMARY KEY (ID))"
            If Not supCreateRecordset(glbSQL, NADA, glbDataBase, glbDataBaseODBC, TipoRecordset.tpForwardOnly, glbPlataforma) Then
                subTrataErro()
                Exit Function
            End If

            glbSQL = "CREATE UNIQUE INDEX UX_eSocial_CERTIFICADO_DIGITAL ON eSocial_CERTIFICADO_DIGITAL (TP_INSCRICAO,NR_INSCRICAO)"
            If Not supCreateRecordset(glbSQL, NADA, glbDataBase, glbDataBaseODBC, TipoRecordset.tpForwardOnly, glbPlataforma) Then
                subTrataErro()
                Exit Function
            End If
            eSocial_RecriaTabelaCertificado = True
        End If
    End Function

    ''' <summary>
    ''' Looks up parCampo on parTabela in sys.columns and compares the first row's type name with
    ''' parTipo, ignoring case. The join to sys.types matches both system and user type ids, so
    ''' types that share a system id do not add rows. Example: a FLOAT column checked with "float"
    ''' gives True; a missing table or column, another type, or a failed query gives False. Quotes
    ''' in the names are doubled before being spliced in.
    ''' </summary>
    Public Function ExisteCampoPorTipoNaTabela(parTabela As String, parCampo As String, parTipo As String) As Boolean
        Dim strSql As String = "Select"
        ExisteCampoPorTipoNaTabela = False
        If Not supCreateRecordset(strSql & " object_name(object_id) as Tabela, " &
                                       " c.name as Campo, " &
                                       " t.name as Tipo " &
                                       " From sys.columns c " &
                                       " Inner Join sys.types t On t.system_type_id = c.system_type_id and " &
                                       " t.user_type_id = c.user_type_id " &
                                       " where OBJECT_NAME(c.object_id) = '" & Replace(parTabela, "'", "''") & "'" &
                                       "       and c.name = '" & Replace(parCampo, "'", "''") & "'",
                                       NADA, glbDataBase, glbDataBaseODBC, TipoRecordset.tpDynaset, glbPlataforma) Then

            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            ExisteCampoPorTipoNaTabela = (UCase(glbSnapShot("Tipo").Value) = UCase(parTipo))
        End If
        glbSnapShot.Close()

    End Function

    ''' <summary>
    ''' Writes the statement in glbSQL and the current Err number and description to locFile. It
    ''' does not raise, clear Err or stop execution; each caller decides whether to exit.
    ''' </summary>
    Private Sub subTrataErro()
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & Err.Description)
    End Sub

    ''' <summary>
    ''' Sets NM_REGRA to ValidarRG for the UF field of diagnostic subgroup 4. It returns False only
    ''' when the statement fails, which makes AtualizaVersao5180107 log the error and exit.
    ''' </summary>
    Private Function VI_Atualiza_eSocial_Diagnostico()

        VI_Atualiza_eSocial_Diagnostico = True

        glbSQL = "UPDATE ESOCIAL_DIAGNOSTICO SET NM_REGRA = 'ValidarRG' WHERE CD_SUBGRUPO = 4 AND NM_CAMPO = 'UF'"
        If Not supExecutaSQL(glbSQL, NADA, glbDataBaseODBC) Then
            VI_Atualiza_eSocial_Diagnostico = False
        End If

    End Function

    ''' <summary>
    ''' Moves the portal field registry entry in group 1, subgroup 2, from field 324 TipoCertidao to
    ''' field 359 inCertidao. If inCertidao is already registered, it returns True at once. If
    ''' TipoCertidao is registered and has an instance row, its registry row is rewritten in place,
    ''' keeping the ID that the instance references. Otherwise any TipoCertidao row is deleted and
    ''' an inCertidao row is inserted. A failed first query returns the default False, and the
    ''' caller ignores the result.
    ''' </summary>
    Private Function VI_Atualiza_Portal_inCertidao() As Boolean

        Dim obj As DAORecordset
        Dim objA As DAORecordset

        Dim booCertidaoExiste As Boolean = False

        glbSQL = "Select ID FROM PORTAL_CAMPOBASEDADOS_CAMPO "
        glbSQL = glbSQL & " WHERE CD_GRUPO = 1"
        glbSQL = glbSQL & " AND CD_SUBGRUPO = 2"
        glbSQL = glbSQL & " AND CD_CAMPO_DB = 359"
        glbSQL = glbSQL & " AND NM_CAMPO_DB = 'inCertidao'"

        '* Se já existe o campo inCertidao, sai fora
        If supConsultaSQL(glbSQL, MSG, glbDataBaseODBC, obj) Then

            If Not obj.EOF Then
                VI_Atualiza_Portal_inCertidao = True
                obj.Close()
                Exit Function
            End If

        Else
            '* Erro na consulta
            Exit Function

        End If

        '* Se não existe ainda o campo inCertidao, pesquisa se o campo TipoCertidao
        '* está configurado na instância

        glbSQL = "Select ID FROM PORTAL_CAMPOBASEDADOS_CAMPO "
        glbSQL = glbSQL & " WHERE CD_GRUPO = 1"
        glbSQL = glbSQL & " AND CD_SUBGRUPO = 2"
        glbSQL = glbSQL & " AND CD_CAMPO_DB = 324"
        glbSQL = glbSQL & " AND NM_CAMPO_DB = 'TipoCertidao'"
        If supConsultaSQL(glbSQL, MSG, glbDataBaseODBC, obj) Then

            '* Se existir o campo TipoCertidao, continua a verificação 
            '* Se não existir, não faz nada, ou seja, segue a atualuzação

            If Not obj.EOF Then

                '* Pesquisa na instância....
                glbSQL = "Select * from PORTAL_CAMPOBASEDADOS_CAMPO_INSTANCIA"
                ' Instance rows are matched by the registry row's ID.
                glbSQL = glbSQL & " Where ID = " & obj("ID").Value
                If supConsultaSQL(glbSQL, NADA, glbDataBaseODBC, objA) Then

                    '* Se o campo TipoCertidao estiver configurado na instância, marca para conversão
                    '* Se não existir, não faz nada e segue com a atualização

                    If Not objA.EOF Then
                        booCertidaoExiste = True
                        obj.Close()
                        objA.Close()
                    End If

                End If

            End If
        End If

        '* Faz a atualização do BD, alterando os dados do campo TipoCertidao para o campo inCertidao
        If booCertidaoExiste Then

            glbSQL = "Update PORTAL_CAMPOBASEDADOS_CAMPO"
            glbSQL = glbSQL & " Set "
            glbSQL = glbSQL & " CD_GRUPO = 1,"
            glbSQL = glbSQL & " CD_SUBGRUPO = 2,"
            glbSQL = glbSQL & " NR_ORDEM = 2,"
            glbSQL = glbSQL & " DS_CAMPO = 'Tipo de Certidão',"
            glbSQL = glbSQL & " NM_BANCO_DB = 'GP',"
            glbSQL = glbSQL & " NM_TABELA_DB = 'Pessoa',"
            glbSQL = glbSQL & " CD_CAMPO_DB = 359,"
            glbSQL = glbSQL & " NM_CAMPO_DB = 'inCertidao',"
            glbSQL = glbSQL & " TP_CAMPO_DB = 'A',"
            glbSQL = glbSQL & " NR_TAMANHO_DB = 10,"
            glbSQL = glbSQL & " NR_DECIMAIS_DB = 0,"
            glbSQL = glbSQL & " CD_CHAVEESTRANGEIRA_DB = 0"
            glbSQL = glbSQL & " WHERE CD_GRUPO = 1"
            glbSQL = glbSQL & " AND CD_SUBGRUPO = 2"
            glbSQL = glbSQL & " AND CD_CAMPO_DB = 324"
            glbSQL = glbSQL & " AND NM_CAMPO_DB = 'TipoCertidao'"

            If Not supExecutaSQL(glbSQL, NADA, glbDataBaseODBC) Then
                VI_Atualiza_Portal_inCertidao = False
                Exit Function
            End If

            '* Caso contrário, exclui o campo TipoCertidao do cadastro
            '* e inclui o campo inCertidao, se ainda não existir
        Else

            glbSQL = "DELETE FROM PORTAL_CAMPOBASEDADOS_CAMPO "
            glbSQL = glbSQL & " WHERE CD_GRUPO = 1"
            glbSQL = glbSQL & " AND CD_SUBGRUPO = 2"
            glbSQL = glbSQL & " AND CD_CAMPO_DB = 324"
            glbSQL = glbSQL & " AND NM_CAMPO_DB = 'TipoCertidao'"

            If Not supExecutaSQL(glbSQL, NADA, glbDataBaseODBC) Then
                VI_Atualiza_Portal_inCertidao = False
                Exit Function
            End If

            glbSQL = "SELECT CD_CAMPO_DB"
            glbSQL = glbSQL & " FROM PORTAL_CAMPOBASEDADOS_CAMPO"
            glbSQL = glbSQL & " WHERE CD_CAMPO_DB = 359"

            ' Checks CD_CAMPO_DB 359 alone, without group or subgroup, before inserting.
            If Not supExisteSQL(glbSQL, NADA, glbDataBaseODBC) Then

                ' The values match the UPDATE branch above, so both paths leave the same registry
                ' content apart from ID.
                glbSQL = "INSERT INTO PORTAL_CAMPOBASEDADOS_CAMPO"
                glbSQL = glbSQL & " (CD_GRUPO,"
                glbSQL = glbSQL & " CD_SUBGRUPO,"
                glbSQL = glbSQL & " NR_ORDEM,"
                glbSQL = glbSQL & " DS_CAMPO,"
                glbSQL = glbSQL & " NM_BANCO_DB,"
                glbSQL = glbSQL & " NM_TABELA_DB,"
                glbSQL = glbSQL & " CD_CAMPO_DB,"
                glbSQL = glbSQL & " NM_CAMPO_DB,"
                glbSQL = glbSQL & " TP_CAMPO_DB,"
                glbSQL = glbSQL & " NR_TAMANHO_DB,"
                glbSQL = glbSQL & " NR_DECIMAIS_DB,"
                glbSQL = glbSQL & " CD_CHAVEESTRANGEIRA_DB"
                glbSQL = glbSQL & " )"
                glbSQL = glbSQL & " Values"
                glbSQL = glbSQL & " (1,"
                glbSQL = glbSQL & "  2,"
                glbSQL = glbSQL & "  2,"
                glbSQL = glbSQL & "  'Tipo de Certidão',"
                glbSQL = glbSQL & "  'GP',"
                glbSQL = glbSQL & "  'Pessoa',"
                glbSQL = glbSQL & "  359,"
                glbSQL = glbSQL & "  'inCertidao',"
                glbSQL = glbSQL & "  'A',"
                glbSQL = glbSQL & "  10,"
                glbSQL = glbSQL & "  0,"
                glbSQL = glbSQL & " 0"
                glbSQL = glbSQL & " )"

                If Not supExecutaSQL(glbSQL, NADA, glbDataBaseODBC) Then
                    VI_Atualiza_Portal_inCertidao = False
                    Exit Function
                End If

            End If

        End If

        '* Se chegar aqui, correu Ok.
        VI_Atualiza_Portal_inCertidao = True

    End Function

    ''' <summary>
    ''' General-database counterpart of zzzExecutaSqlEmpresa: runs parSQL on glbDataBaseODBC and
    ''' raises through zzzThrowErr when it fails.
    ''' </summary>
    Private Sub zzzExecutaSql(parSQL As String)
        If Not supExecutaSQL(parSQL, SQL, glbDataBaseODBC) Then
            zzzThrowErr()
        End If
    End Sub

    ''' <summary>
    ''' Adds ICTIPO.inFeriasAnaliticas as a nullable smallint, then sets it to 0 on every existing
    ''' row, so all existing types start with 0 instead of NULL. The results of both statements are
    ''' ignored.
    ''' </summary>
    Public Sub AtualizaParametroIntegracaoContabilinFeriasAnaliticas()

        If Not AuditaBaseDados_AuditaDB("GP", "ICTIPO ", "inFeriasAnaliticas", "", 0) Then
            glbSQL = "alter table ICTIPO add inFeriasAnaliticas smallint "
            supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

            glbSQL = "Update ICTIPO set inFeriasAnaliticas = 0 "
            supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)
        End If

    End Sub

    ''' <summary>
    ''' Runs whenever eSocial_Fila.NM_EVENTO exists, so the column is redefined as varchar(50) NOT
    ''' NULL on every run. SQL Server rejects the ALTER if existing rows hold NULL or values longer
    ''' than 50 characters; that failure is logged and the upgrade continues.
    ''' </summary>
    Private Sub AumentaTamanhoColunaNM_EVENTO()

        If AuditaBaseDados_AuditaDB("GPG", "eSocial_Fila", "NM_EVENTO", " ", 0) Then
            glbSQL = " ALTER TABLE eSocial_Fila ALTER COLUMN NM_EVENTO varchar (50)  NOT NULL "
            If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
                subTrataErro()
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Denies menu option mnuDelEvtProdRest in permissaonegada to every user and group whose group
    ''' has inAdministrador other than -1. User denials use tpPermissao 1 with the user code in
    ''' cdusuario; group denials use tpPermissao 2 with the group code in the same column. Each kind
    ''' is inserted only when no denial of that kind exists yet, so a later run adds none. Returns
    ''' False if either insert fails.
    ''' </summary>
    Private Function AcessoAdministradorExclusaoEventos() As Boolean

        AcessoAdministradorExclusaoEventos = True

        '* Verifica as configurações por usuário
        glbSQL = "SELECT cdusuario FROM grupousuarios gu INNER JOIN grupousuarios_usuario gusu ON (gusu.cdgrupousuarios = gu.cdGrupoUsuarios) WHERE gu.inadministrador <> -1 AND cdusuario IS NOT NULL"
        If supExisteSQL(glbSQL, NADA, glbDataBaseODBC) Then

            ' DISTINCT 1 only tests whether any user-level denial of this option already exists.
            glbSQL = "SELECT DISTINCT 1 AS CONFIGURACAO_REALIZADA FROM permissaonegada WHERE chopcao = 'mnuDelEvtProdRest' AND tpPermissao = 1"
            If Not supExisteSQL(glbSQL, NADA, glbDataBaseODBC) Then

                glbSQL = "INSERT INTO permissaonegada (cdusuario, chopcao, tpPermissao) "
                glbSQL = glbSQL & " SELECT cdusuario,'mnuDelEvtProdRest', 1 FROM grupousuarios gu INNER JOIN "
                glbSQL = glbSQL & " grupousuarios_usuario gusu ON (gusu.cdgrupousuarios = gu.cdGrupoUsuarios) WHERE gu.inadministrador <> -1 "
                glbSQL = glbSQL & " AND cdusuario IS NOT NULL"
                If Not supExecutaSQL(glbSQL, NADA, glbDataBaseODBC) Then
                    AcessoAdministradorExclusaoEventos = False
                End If

            End If

        End If

        '* Verifica as configurações por grupo
        glbSQL = "SELECT cdGrupoUsuarios FROM grupousuarios WHERE inAdministrador <> -1 AND cdGrupoUsuarios IS NOT NULL"
        If supExisteSQL(glbSQL, NADA, glbDataBaseODBC) Then

            ' Same existence test for group-level denials, which use tpPermissao 2.
            glbSQL = "SELECT DISTINCT 1 AS CONFIGURACAO_REALIZADA FROM permissaonegada WHERE chopcao = 'mnuDelEvtProdRest' AND tpPermissao = 2"
            If Not supExisteSQL(glbSQL, NADA, glbDataBaseODBC) Then

                glbSQL = "INSERT INTO permissaonegada (cdusuario, chopcao, tpPermissao) SELECT cdGrupoUsuarios,'mnuDelEvtProdRest', 2 FROM grupousuarios WHERE inAdministrador <> -1 AND cdGrupoUsuarios IS NOT NULL"
                If Not supExecutaSQL(glbSQL, NADA, glbDataBaseODBC) Then
                    AcessoAdministradorExclusaoEventos = False
                End If

            End If

        End If

    End Function

End Module
