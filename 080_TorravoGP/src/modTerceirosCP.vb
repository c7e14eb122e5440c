''' <summary>
''' Keeps third-party payment and payee data in the company database. It creates and migrates the
''' EntidadeExternaOutros and EntidadeExternaPagamentoOutros tables, fills them from a yearly CPE
''' database or from an integrator call, and hands other code SQL fragments that start with " Union"
''' for appending to their own queries. Most generators first delete the period they rewrite, then
''' insert grouped payments, then insert payees not yet stored, each step running only after the
''' previous statement succeeded. The integrator path keeps its result in two module-level
''' containers: SubChamaIntegracao fills them and FunGeraEntidadeExternaIRRFCPNOVO walks them
''' straight after. Every statement is built in the shared glbSQL (or glbSnapShot) global, so
''' nothing else may reuse those globals between building a statement and running it.
''' </summary>
Module modTerceirosCP

    ''' <summary>
    ''' Text put in front of every database name the generators build. With prefix P and exercise
    ''' year Y they address PCPC and PCPEY, so it must be set before any generator or
    ''' FunGeraEntidadeExternaIRRFCPNOVO runs. It is concatenated unquoted into three-part table
    ''' names, so it must form a valid identifier with those suffixes.
    ''' </summary>
    Public glbPrefixoSql As String = ""
    Public glbCaminhoDiretorio As String = ""

    ''' <summary>
    ''' Payment rows from the integrator's Dados field. SubChamaIntegracao replaces this instance
    ''' and FunGeraEntidadeExternaIRRFCPNOVO walks it to insert into EntidadeExternaPagamentoOutros.
    ''' Being module-level, it keeps its last contents between calls, so a response without Dados
    ''' leaves the previous payments in place and they would be inserted again.
    ''' </summary>
    Private clsPagamentosTerceirosCP As New SULibrary.clsContainer
    ''' <summary>
    ''' Payee rows from the integrator's Credores field, read by FunGeraEntidadeExternaIRRFCPNOVO to
    ''' add entities not yet stored. Like the payments container it lives for the whole session and
    ''' is replaced only when a response carries that field.
    ''' </summary>
    Private clsTerceirosCP As New SULibrary.clsContainer

    ''' <summary>
    ''' Passes the EntidadeExternaOutros table name, the entity key PEntidade, cdEntidade and
    ''' tpInscricao to BuscaDescricao and returns what it gives back. The lookup runs only when the
    ''' audit check on ENTIDADEEXTERNAOUTROS is true, the same check subCriaTabelaEntidadeOutros
    ''' uses to decide whether to create that table. When the check is false no assignment happens
    ''' and the function returns Nothing, which a caller can concatenate without adding text.
    ''' </summary>
    Function funBuscaEntidadeExternaCP(PEntidade) As String
        ' Not applied to a true result compares equal to 0, so (Not X) = 0 holds exactly when X is
        ' true; this form recurs throughout the module and always means "proceed only if the call
        ' reported true".
        If (Not AuditaBaseDados("GP", "ENTIDADEEXTERNAOUTROS", "", "", 0)) = 0 Then
            funBuscaEntidadeExternaCP = BuscaDescricao("EntidadeExternaOutros", PEntidade, "cdEntidade", "tpInscricao", "")
        End If
    End Function

    ''' <summary>
    ''' Builds a Union branch with six columns (DtPagamento, vlBrutoIRRF, cdFormaPagamento,
    ''' vlDescontoContribuicao, vlOutrasDeducoes, nrDependentes) for one entity and one year. A
    ''' Union needs the same column count and compatible types in each branch, so the caller's own
    ''' select list must have these six columns in this order. Both parameters are concatenated
    ''' bare: entity 12 gives "where cdEntidade = 12", and PData must be a plain year number.
    ''' </summary>
    Function funMontaLinhaDetalheEntidadeExternaCP(PcdEntidade, PData) As String
        If (Not AuditaBaseDados("GP", "ENTIDADEEXTERNAOUTROS", "", "", 0)) = 0 Then
            ' The cdPessoa = 0 filter keeps only payments not tied to a person;
            ' FunGeraEntidadeExternaIRRFCPNOVO and the SQL generators all store cdPessoa as 0, so
            ' their rows are returned here.
            funMontaLinhaDetalheEntidadeExternaCP = " Union " &
                    "Select DtPagamento,vlBrutoIRRF,cdFormaPagamento,vlDescontoContribuicao,vlOutrasDeducoes,nrDependentes " &
                    "from EntidadeExternaPagamentoOutros" & " where cdEntidade = " & PcdEntidade &
                    " and cdPessoa = 0 " & " and year(dtPagamento) = " & PData
        End If
    End Function

    ''' <summary>
    ''' Builds a nine-column Union branch that pairs each payment form having a positive cdDIRF with
    ''' the EntidadeExternaPagamentoOutros rows of one entity and year. The caller's query must list
    ''' CDDIRF, cdFormaPagamento, inDescontaIRRF, DtPagamento, vlBrutoIRRF, vlIRRF,
    ''' vlOutrasDeducoes, vlDescontoContribuicao and nrDependentes in this order. Returns Nothing
    ''' when the ENTIDADEEXTERNAOUTROS audit check is false.
    ''' </summary>
    Function funMontaRegistroDetalhe_2012_CP(PEntidade, PData) As String

        If (Not AuditaBaseDados("GP", "ENTIDADEEXTERNAOUTROS", "", "", 0)) = 0 Then
            ' The cdDIRF > 0 test sits in the ON clause and the entity and year tests sit in
            ' WHERE, so only payments of PEntidade dated in year PData come back, each joined to
            ' every form with the same cdFormaPagamento and a positive cdDIRF.
            funMontaRegistroDetalhe_2012_CP = " Union" &
              " Select EEFP.CDDIRF, EEFP.cdFormaPagamento, EEFP.inDescontaIRRF, " &
              " EEP.DtPagamento, EEP.vlBrutoIRRF, EEP.vlIRRF , EEP.vlOutrasDeducoes , EEP.vlDescontoContribuicao, EEP.nrDependentes " &
              " from EntidadeExternaFormaPagamento EEFP" &
              " Left Join EntidadeExternaPagamentoOutros EEP" &
              " on (EEP.cdFormaPagamento =  EEFP.cdFormaPagamento" &
              " and EEFP.cdDIRF > 0 )" &
              " where EEP.cdEntidade = " & PEntidade &
              " and year(EEP.dtPagamento) = " & PData
        End If
    End Function

    ''' <summary>
    ''' Copies each external entity that had IRRF-withholding payments in year PData into the work
    ''' table PTabela, in the column layout that table expects. The company and branch inscriptions
    ''' and cdEmpresa come from the parameters, not from the query. An optional list in
    ''' glbSelecaoAutonomo2 narrows which entities are copied. Each insert runs against the work
    ''' database; the first failed insert ends the routine, leaving later rows uncopied.
    ''' </summary>
    Sub subProcessaFuncionarioEntidadeExternaCP(PSelecao, PData, PTabela, PCGCEmpresa, PCGCFilial, PcdEmpresaOutra)
        Dim vSQL As String = ""
        ' Unlike the fragment builders, this uses the plain Not form: it stops when the audit
        ' check is false, which is the same outcome as their (Not X) = 0 test.
        If Not AuditaBaseDados("GP", "ENTIDADEEXTERNAOUTROS", "", "", 0) Then
            Exit Sub
        End If

        ' SqContrato 9999 and tpEntidade 1 are constants selected for every row and copied
        ' verbatim into PTabela. DISTINCT collapses an entity's several qualifying payments that
        ' share a cdDIRF into one row, while different cdDIRF values yield separate rows.
        vSQL = " select DISTINCT EntidadeExternaOutros.CdPessoa, EntidadeExternaOutros.cdEntidade as CdMatricula, EntidadeExternaOutros.NmEntidade as nmFuncionario, EntidadeExternaOutros.nrInscricao as nrCPF, "
        vSQL = vSQL & "  Empresa.nrInscricao, EntidadeExternaPagamentoOutros.cdDIRF, "
        vSQL = vSQL & " empresa.nrinscricao as EnrInscricao,"
        vSQL = vSQL & " filial.nrinscricao as FnrInscricao, 9999 as SqContrato, 1 tpEntidade"

        ' A payment qualifies only if it belongs to the entity, has cdPessoa 0, uses a form whose
        ' inDescontaIRRF is -1, has a positive cdDIRF, and the entity's tpInscricao is 1 or 2; the
        ' year filter on dtPagamento is appended next.
        vSQL = vSQL & " FROM Empresa, EntidadeExternaOutros, Filial, EntidadeExternaFormaPagamento,EntidadeExternaPagamentoOutros"
        vSQL = vSQL & " where (EntidadeExternaOutros.cdEntidade = EntidadeExternaPagamentoOutros.cdEntidade)  "
        vSQL = vSQL & " and   (EntidadeExternaPagamentoOutros.cdPessoa = 0)  "
        vSQL = vSQL & " and   (EntidadeExternaFormaPagamento.cdFormaPagamento = EntidadeExternaPagamentoOutros.cdFormaPagamento) "
        vSQL = vSQL & " and   (EntidadeExternaFormaPagamento.inDescontaIRRF = -1) "
        vSQL = vSQL & " and   (EntidadeExternaPagamentoOutros.cdDIRF > 0) "
        vSQL = vSQL & " and   (EntidadeExternaOutros.tpInscricao in(1,2)) "

        ' PData goes into the text unquoted, so it must be a bare number; anything else produces
        ' invalid SQL and the recordset below fails, ending the routine.
        vSQL = vSQL & " AND Year(dtPagamento) = " & PData

        ' Val turns a blank or non-numeric first entry into 0, which means "no selection" and
        ' skips the filter. Otherwise every non-blank entry from index 1 upward is appended with a
        ' trailing comma: entries "12", "", "37" give "cdEntidade in(12,37," before the trim
        ' below.
        If Val(glbSelecaoAutonomo2(1)) > 0 Then
            vSQL = vSQL & " and EntidadeExternaPagamentoOutros.cdEntidade in("
            ' glbInd is a module-wide counter shared with other code, so nothing called while this
            ' loop runs may change it.
            For glbInd = 1 To VBLibrary.VB6ArrayMethods.UBound6(glbSelecaoAutonomo2, 1)
                If Trim(glbSelecaoAutonomo2(glbInd)) <> "" Then
                    vSQL = vSQL & glbSelecaoAutonomo2(glbInd) & ","
                End If
            Next
            ' Mid from position 1 for Len - 1 characters drops exactly the final comma. Because
            ' the first entry passed the Val check it was appended, so at least one value precedes
            ' the comma and the list is never empty: "in(12,37," becomes "in(12,37)".
            vSQL = Mid(vSQL, 1, VBLibrary.VB6Methods.Len6(vSQL) - 1) & ")"
        End If

        ' Ordering by CPF first, then cdPessoa descending, puts all rows of one inscription
        ' together and the highest cdPessoa first, and rows are inserted into PTabela in that
        ' sequence.
        vSQL = vSQL & " ORDER BY nrCPF , EntidadeExternaOutros.cdPessoa DESC, cdMatricula, sqContrato, EnrInscricao , FnrInscricao , cdDirf "

        ' If the select cannot be opened, the routine ends before touching PTabela.
        If Not supCreateRecordset(vSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Sub

        ' Each result row becomes one INSERT built in the shared glbSQL and executed against the
        ' work database before moving to the next row.
        While Not glbSnapShot.EOF
            glbSQL = "INSERT INTO " & PTabela & " ("
            glbSQL = glbSQL & "CdPessoa,"
            glbSQL = glbSQL & "nmFuncionario,"
            glbSQL = glbSQL & "nrCPF,"
            glbSQL = glbSQL & "NrInscricao,"
            glbSQL = glbSQL & "cdDirf,"
            glbSQL = glbSQL & "ENrInscricao,"
            glbSQL = glbSQL & "FNrInscricao,"
            glbSQL = glbSQL & "cdMatricula,"
            glbSQL = glbSQL & "sqContrato, cdEmpresa, inGerou_CPF_Outra_Retencao, tpEntidade) VALUES ( "
            ' cdPessoa comes from the entity record, not from the payment, whose cdPessoa the
            ' filter above forces to 0.
            glbSQL = glbSQL & glbSnapShot![cdPessoa].Value
            ' The name is the only text value: it is passed through supDuplicaAspas and wrapped in
            ' double quotes. Every other value is concatenated bare, so nrCPF, the inscriptions,
            ' cdDIRF and the parameters must already be numeric.
            glbSQL = glbSQL & ",""" & supDuplicaAspas(glbSnapShot![nmFuncionario].Value) & """"
            glbSQL = glbSQL & "," & glbSnapShot![nrCPF].Value
            glbSQL = glbSQL & "," & glbSnapShot![nrInscricao].Value
            glbSQL = glbSQL & "," & glbSnapShot![cdDIRF].Value
            ' The query's EnrInscricao and FnrInscricao columns only influence ordering; the
            ' stored inscriptions are PCGCEmpresa and PCGCFilial for every row.
            glbSQL = glbSQL & "," & PCGCEmpresa
            glbSQL = glbSQL & "," & PCGCFilial
            glbSQL = glbSQL & "," & glbSnapShot![cdMatricula].Value
            glbSQL = glbSQL & "," & glbSnapShot![sqContrato].Value
            glbSQL = glbSQL & "," & PcdEmpresaOutra
            glbSQL = glbSQL & ", 0"
            glbSQL = glbSQL & ", " & glbSnapShot![tpEntidade].Value & ")"
            ' A failed insert exits at once, so rows after the failing one are never copied and
            ' the caller receives no indication from this routine.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma) Then Exit Sub
            glbSnapShot.MoveNext()
        End While
        glbSnapShot.Close()
    End Sub

    ''' <summary>
    ''' Brings the two tables up to date. Each table is created when its audit check says it is
    ''' absent; an existing payment table that lacks cdDIRF gets the column and a primary key
    ''' rebuilt to include it. Every step is guarded by an audit check, so a second run on an
    ''' up-to-date database issues no DDL.
    ''' </summary>
    Sub subCriaTabelaEntidadeOutros()

        ' Only a false audit check leads to CREATE TABLE, so an existing EntidadeExternaOutros is
        ' never altered by this routine, whatever columns it has.
        If Not AuditaBaseDados("GP", "ENTIDADEEXTERNAOUTROS", "", "", 0) Then
            ' Column sizes here bound what the inserts may write: NmEntidade holds 45 characters
            ' and dsEndereco 50, which is why the payee inserts wrap those values in LEFT(...,45)
            ' and LEFT(...,50). CdEntidade is the sole key, so each entity can be stored once.
            glbSQL = "CREATE TABLE dbo.ENTIDADEEXTERNAOUTROS"
            glbSQL = glbSQL & " ("
            glbSQL = glbSQL & " cdCategoriaTrabalhador INT,"
            glbSQL = glbSQL & " nrCampo1               FLOAT,"
            glbSQL = glbSQL & " nrCampo2               FLOAT,"
            glbSQL = glbSQL & " CdEntidade             INT NOT NULL,"
            glbSQL = glbSQL & " dsEndereco             VARCHAR (50),"
            glbSQL = glbSQL & " cdBairro               SMALLINT,"
            glbSQL = glbSQL & " cdCep                  INT,"
            glbSQL = glbSQL & " NmEntidade             VARCHAR (45),"
            glbSQL = glbSQL & " NaEntidade             VARCHAR (27),"
            glbSQL = glbSQL & " tpInscricao            SMALLINT,"
            glbSQL = glbSQL & " NrInscricao            FLOAT,"
            glbSQL = glbSQL & " DsComplemento          VARCHAR (20),"
            glbSQL = glbSQL & " NrEndereco             FLOAT,"
            glbSQL = glbSQL & " NrFone                 VARCHAR (13),"
            glbSQL = glbSQL & " NrInscricaoEstadual    VARCHAR (17),"
            glbSQL = glbSQL & " Email                  VARCHAR (50),"
            glbSQL = glbSQL & " NrFoneFax              VARCHAR (15),"
            glbSQL = glbSQL & " cdPais                 SMALLINT,"
            glbSQL = glbSQL & " cdUF                   SMALLINT,"
            glbSQL = glbSQL & " CdLogradouro           INT,"
            glbSQL = glbSQL & " NrSegmento             SMALLINT,"
            glbSQL = glbSQL & " NrBancoContaCorrente   SMALLINT,"
            glbSQL = glbSQL & " NrAgenciaContaCorrente SMALLINT,"
            glbSQL = glbSQL & " NrContaCorrente        FLOAT,"
            glbSQL = glbSQL & " nrCaixaPostal          FLOAT,"
            glbSQL = glbSQL & " CdMunicipio            FLOAT,"
            glbSQL = glbSQL & " cdAgenteNocivo         SMALLINT,"
            glbSQL = glbSQL & " InConsideraSefip       SMALLINT,"
            glbSQL = glbSQL & " NmOrgaoIdentidade      VARCHAR (10),"
            glbSQL = glbSQL & " SgEstadoIdentidade     VARCHAR (5),"
            glbSQL = glbSQL & " NrIdentidade           VARCHAR (12),"
            glbSQL = glbSQL & " inCooperativa          SMALLINT,"
            glbSQL = glbSQL & " cdPessoa               FLOAT,"
            glbSQL = glbSQL & " inProdutorRural        SMALLINT,"
            glbSQL = glbSQL & " cdRegistroTrab         INT,"
            glbSQL = glbSQL & " NrDigContaCorrente     VARCHAR (2),"
            ' Apart from the key, tpLogradouro is the only NOT NULL column, and its one-space
            ' default lets the payee inserts in this module omit it.
            glbSQL = glbSQL & " tpLogradouro           VARCHAR (10) DEFAULT (' ') NOT NULL,"
            glbSQL = glbSQL & " cdTipoLogradouro       SMALLINT,"
            glbSQL = glbSQL & " CONSTRAINT Idx_ENTIDADEEXTERNAOUTROS_PrimaryKey PRIMARY KEY NONCLUSTERED (CdEntidade)"
            glbSQL = glbSQL & " WITH (FILLFACTOR = 95)"
            glbSQL = glbSQL & " )"
            ' The CREATE result is not checked; the payment-table step below runs whether or not
            ' this statement succeeded.
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
        End If

        ' The payment table is created when absent; when present, the Else branch checks only for
        ' cdDIRF, so other columns of an older table are left as they are.
        If Not AuditaBaseDados("GP", "ENTIDADEEXTERNAPAGAMENTOOUTROS", "", "", 0) Then
            ' Rows are keyed by cdEntidade, dtPagamento, sqPagamento and cdDIRF, so one entity can
            ' have several payments on the same date only if sqPagamento or cdDIRF differs between
            ' them.
            glbSQL = "CREATE TABLE dbo.ENTIDADEEXTERNAPAGAMENTOOUTROS"
            glbSQL = glbSQL & " ("
            glbSQL = glbSQL & " cdEntidade             INT NOT NULL,"
            glbSQL = glbSQL & " dtPagamento            DATETIME NOT NULL,"
            glbSQL = glbSQL & " sqPagamento            SMALLINT NOT NULL,"
            glbSQL = glbSQL & " dsServico              VARCHAR (50),"
            glbSQL = glbSQL & " cdFilialPagamento      SMALLINT,"
            glbSQL = glbSQL & " cdLocal                SMALLINT,"
            glbSQL = glbSQL & " cdFormaPagamento       SMALLINT,"
            glbSQL = glbSQL & " vlBruto                FLOAT,"
            glbSQL = glbSQL & " nrDependentes          SMALLINT,"
            glbSQL = glbSQL & " vlINSSEmpresa          FLOAT,"
            glbSQL = glbSQL & " vlIRRF                 FLOAT,"
            glbSQL = glbSQL & " vlLiquido              FLOAT,"
            glbSQL = glbSQL & " vlPensao               FLOAT,"
            glbSQL = glbSQL & " vlAdiantamento         FLOAT,"
            glbSQL = glbSQL & " vlINSSIndividual       FLOAT,"
            glbSQL = glbSQL & " vlOutrasDeducoes       FLOAT,"
            glbSQL = glbSQL & " vlBaseIRRF             FLOAT,"
            glbSQL = glbSQL & " vlBaseOutrasEmpresas   FLOAT,"
            glbSQL = glbSQL & " vlDescontoContribuicao FLOAT,"
            glbSQL = glbSQL & " vlAliquotaIRRF         FLOAT,"
            glbSQL = glbSQL & " vlFrete                FLOAT,"
            glbSQL = glbSQL & " vlLiqCalculo           FLOAT,"
            glbSQL = glbSQL & " vlMateriais            FLOAT,"
            glbSQL = glbSQL & " vlISS                  FLOAT,"
            glbSQL = glbSQL & " vlPIS                  FLOAT,"
            glbSQL = glbSQL & " vlIRPJ                 FLOAT,"
            glbSQL = glbSQL & " vlCofins               FLOAT,"
            glbSQL = glbSQL & " vlCSLL                 FLOAT,"
            glbSQL = glbSQL & " vlAliquotaRat          FLOAT,"
            glbSQL = glbSQL & " vlDescRat              FLOAT,"
            glbSQL = glbSQL & " vlOutrasEntidades      FLOAT,"
            glbSQL = glbSQL & " vlBrutoINSS            FLOAT,"
            glbSQL = glbSQL & " vlBrutoIRRF            FLOAT,"
            glbSQL = glbSQL & " cdPessoa               FLOAT,"
            glbSQL = glbSQL & " nrReciboRPA            FLOAT,"
            glbSQL = glbSQL & " vlDedDespesaMatlINSS   FLOAT,"
            glbSQL = glbSQL & " VlTxExpediente         MONEY,"
            glbSQL = glbSQL & " nrContrato             FLOAT,"
            ' In this path cdDIRF is NOT NULL with no default, so any insert into a freshly
            ' created table must supply a value for it.
            glbSQL = glbSQL & " cdDIRF                 INT NOT NULL,"
            glbSQL = glbSQL & " CONSTRAINT Idx_ENTIDADEEXTERNAPAGAMENTOOUTROS_PrimaryKey PRIMARY KEY NONCLUSTERED (cdEntidade, dtPagamento, sqPagamento, cdDIRF)"
            glbSQL = glbSQL & " WITH (FILLFACTOR = 95)"
            glbSQL = glbSQL & " )"
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
        Else
            ' An existing table without cdDIRF is migrated in three statements whose order
            ' matters: the column must exist before the key can include it, and the old key
            ' constraint must be dropped before one with the same name can be added.
            If Not AuditaBaseDados("GP", "ENTIDADEEXTERNAPAGAMENTOOUTROS", "cdDIRF", "", 0) Then
                glbSQL = "ALTER TABLE dbo.ENTIDADEEXTERNAPAGAMENTOOUTROS" & vbCrLf
                ' A NOT NULL column can be added to a table that already has rows only with a
                ' default; df_cdDIRF makes the server fill every existing row with 0 and also
                ' supplies 0 for later inserts that omit cdDIRF.
                glbSQL = glbSQL & "ADD cdDIRF INT NOT NULL" & vbCrLf
                glbSQL = glbSQL & "CONSTRAINT df_cdDIRF DEFAULT 0" & vbCrLf
                ' These three statements go through funExecutaSQLEx instead of supCreateRecordset
                ' and none of their results is checked, so a failure in one does not stop the
                ' next.
                funExecutaSQLEx(glbSQL, 512, glbDatabaseEmpresaODBC)

                glbSQL = "ALTER TABLE dbo.ENTIDADEEXTERNAPAGAMENTOOUTROS" & vbCrLf
                glbSQL = glbSQL & "DROP CONSTRAINT Idx_ENTIDADEEXTERNAPAGAMENTOOUTROS_PrimaryKey" & vbCrLf
                funExecutaSQLEx(glbSQL, 512, glbDatabaseEmpresaODBC)


                ' The rebuilt key omits the NONCLUSTERED and FILLFACTOR options of the CREATE
                ' path, so its index type and fill factor follow the server defaults rather than
                ' matching a freshly created table.
                glbSQL = "ALTER TABLE dbo.ENTIDADEEXTERNAPAGAMENTOOUTROS" & vbCrLf
                glbSQL = glbSQL & "ADD CONSTRAINT Idx_ENTIDADEEXTERNAPAGAMENTOOUTROS_PrimaryKey" & vbCrLf
                glbSQL = glbSQL & " PRIMARY KEY (cdEntidade, dtPagamento, sqPagamento, cdDIRF)" & vbCrLf
                funExecutaSQLEx(glbSQL, 512, glbDatabaseEmpresaODBC)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds a two-column Union branch (vlBrutoINSS, vlDescontoContribuicao) for one entity in the
    ''' month and year of PdtCompetencia; the caller's query must list the same two columns. Unlike
    ''' funMontaLinhaDetalheEntidadeExternaCP there is no cdPessoa filter, so payments linked to a
    ''' person are included. Returns Nothing when the audit check is false.
    ''' </summary>
    Function funBuscaTerceirosCP(PdtCompetencia, PcdEntidade) As String

        Dim strSQL As String = ""

        If (Not AuditaBaseDados("GP", "ENTIDADEEXTERNAOUTROS", "", "", 0)) = 0 Then

            ' PcdEntidade is concatenated bare, so it must be numeric; entity 12 gives "where
            ' cdEntidade = 12".
            strSQL = strSQL & " Union Select vlBrutoINSS,vlDescontoContribuicao from EntidadeExternaPagamentoOutros where cdEntidade = " & PcdEntidade

            ' Month and year are derived from the same date, so a competence in month 3 adds
            ' "month(dtPagamento) = 3 and year(dtPagamento) = " followed by its year; the opening
            ' parenthesis here is closed two statements later.
            strSQL = strSQL & " AND (month(dtPagamento) = " & Month(PdtCompetencia)
            strSQL = strSQL & " and year(dtPagamento) = " & Year(PdtCompetencia)
            strSQL = strSQL & " ) "

            funBuscaTerceirosCP = strSQL

        End If

    End Function



    ''' <summary>
    ''' Builds a Union branch with every column of the derived table SelecaoAutonomos plus
    ''' cdRegistroAnterior and IndConselheiroCI, for payees of the listed categories paid in the
    ''' competence month. When PenuTipoSEFIPRetificadora is True, cdRegistroAnterior comes from the
    ''' SEFIP history held in the database named by PglfnmBancoEmpresaAgrupadora, for generation
    ''' PglfpkGeracaoAnterior and company PglfcdEmpresa. Otherwise it is 4000 spaces. Returns
    ''' Nothing when the audit check is false.
    ''' </summary>
    Function funBuscaValorTerceirosCP(PdtCompetencia, PenuTipoSEFIPRetificadora, PglfnmBancoEmpresaAgrupadora, PglfpkGeracaoAnterior, PglfcdEmpresa) As String
        Dim strSQL As String = ""

        If (Not AuditaBaseDados("GP", "ENTIDADEEXTERNAOUTROS", "", "", 0)) = 0 Then

            ' SelecaoAutonomos.* means the branch's column list is defined by the inner select
            ' below, so adding or reordering a column there changes the shape the caller's other
            ' Union branches must match.
            strSQL = strSQL & " Union SELECT SelecaoAutonomos.*, "

            ' The history lookup is a correlated subquery on SelecaoAutonomos.cdEntidade with
            ' sqContrato 0 and TOP 1 without ORDER BY, so when several history rows match, any one
            ' of them may be returned; COALESCE puts 4000 spaces in its place when none matches.
            If PenuTipoSEFIPRetificadora = True Then
                strSQL = strSQL & "COALESCE("
                strSQL = strSQL & "("
                strSQL = strSQL & "SELECT TOP 1 SEFIPHistorico.cdRegistro "
                ' Only history rows with tpRegistro 30 are considered. The database name is
                ' concatenated unquoted into the three-part table names, so it must be a valid
                ' identifier.
                strSQL = strSQL & "FROM (SELECT * FROM " & PglfnmBancoEmpresaAgrupadora & ".dbo.SEFIPHistorico WHERE tpRegistro = 30) as SEFIPHistorico "
                strSQL = strSQL & "INNER JOIN " & PglfnmBancoEmpresaAgrupadora & ".dbo.SEFIP_HISTORICO_COMPETENCIA_EMPRESA as SEFIP_HISTORICO_COMPETENCIA_EMPRESA "
                strSQL = strSQL & "ON SEFIP_HISTORICO_COMPETENCIA_EMPRESA.pkid = SEFIPHistorico.fk_SEFIP_HISTORICO_COMPETENCIA_EMPRESA "
                strSQL = strSQL & " WHERE SEFIPHistorico.Fk_sefip_historico_competencia = " & PglfpkGeracaoAnterior
                strSQL = strSQL & " AND SEFIP_HISTORICO_COMPETENCIA_EMPRESA.CD_EMPRESA = " & PglfcdEmpresa
                strSQL = strSQL & " AND SEFIPHistorico.cdMatricula = SelecaoAutonomos.cdEntidade "
                strSQL = strSQL & " AND SEFIPHistorico.sqContrato = 0 "
                strSQL = strSQL & "), SPACE(4000)) "
            Else
                strSQL = strSQL & "space(4000) "
            End If

            ' Both branches end in the same alias, so the column is named cdRegistroAnterior
            ' whichever branch was built.
            strSQL = strSQL & "as cdRegistroAnterior, "

            ' IndConselheiroCI is a constant 0 for every row produced by this branch.
            strSQL = strSQL & "   0 AS IndConselheiroCI"
            strSQL = strSQL & " FROM ("

            ' DISTINCT merges several payments of one payee in the month, but Cdfilial comes from
            ' the payment, so a payee paid from two branches yields two rows.
            strSQL = strSQL & "SELECT DISTINCT "

            strSQL = strSQL & "Empresa.TpInscricao as TpInscricao, "
            strSQL = strSQL & "Empresa.NrInscricao as NrInscricao, "
            strSQL = strSQL & "      Filial.Nrinscricao                         AS Nrinscricaofilial,"
            ' Several columns are renamed: the entity's Nrinscricao becomes Cdci, and Nrcampo1 and
            ' Nrcampo2 become Cdgrupocbocargo and Cdcbocargo, the fields into which the payee
            ' inserts in this module write cdGrupoCboCargo and cdCboCargo.
            strSQL = strSQL & "      EntidadeExternaOutros.Nrinscricao                AS Cdci,"
            strSQL = strSQL & "      EntidadeExternaOutros.Nrcampo1                   AS Cdgrupocbocargo,"
            strSQL = strSQL & "      EntidadeExternaOutros.Nrcampo2                   AS Cdcbocargo,"
            ' The branch code is taken from the payment's cdFilialPagamento; the generators and
            ' the integrator insert store 1 there.
            strSQL = strSQL & "      EntidadeexternaPagamentoOutros.Cdfilialpagamento AS Cdfilial,"
            strSQL = strSQL & "      EntidadeExternaOutros.Cdagentenocivo,"
            strSQL = strSQL & "      EntidadeExternaOutros.Cdentidade,"
            strSQL = strSQL & "      EntidadeExternaOutros.Dsendereco,"
            strSQL = strSQL & "      EntidadeExternaOutros.Cdbairro,"
            strSQL = strSQL & "      EntidadeExternaOutros.Cdcep,"
            strSQL = strSQL & "      EntidadeExternaOutros.Nmentidade,"
            strSQL = strSQL & "      EntidadeExternaOutros.Naentidade,"
            strSQL = strSQL & "      EntidadeExternaOutros.Dscomplemento,"
            strSQL = strSQL & "      EntidadeExternaOutros.Nrendereco,"
            strSQL = strSQL & "      EntidadeExternaOutros.Nrfone,"
            strSQL = strSQL & "      EntidadeExternaOutros.Nrinscricaoestadual,"
            strSQL = strSQL & "      EntidadeExternaOutros.Email,"
            strSQL = strSQL & "      EntidadeExternaOutros.Nrfonefax,"
            strSQL = strSQL & "      EntidadeExternaOutros.Cdmunicipio,"
            strSQL = strSQL & "      EntidadeExternaOutros.Cdpais,"
            strSQL = strSQL & "      EntidadeExternaOutros.Cduf,"
            strSQL = strSQL & "      EntidadeExternaOutros.Cdlogradouro,"
            strSQL = strSQL & "      EntidadeExternaOutros.Nrsegmento,"
            strSQL = strSQL & "      EntidadeExternaOutros.Nrbancocontacorrente,"
            strSQL = strSQL & "      EntidadeExternaOutros.Nragenciacontacorrente,"
            strSQL = strSQL & "      EntidadeExternaOutros.Nrcontacorrente,"
            strSQL = strSQL & "      EntidadeExternaOutros.Nrcaixapostal,"
            strSQL = strSQL & "      EntidadeExternaOutros.Cdcategoriatrabalhador,"
            strSQL = strSQL & "      EntidadeExternaOutros.Inconsiderasefip,"
            strSQL = strSQL & "      EntidadeExternaOutros.Nmorgaoidentidade,"
            strSQL = strSQL & "      EntidadeExternaOutros.Sgestadoidentidade,"
            strSQL = strSQL & "      EntidadeExternaOutros.Nridentidade,"
            strSQL = strSQL & "      EntidadeExternaOutros.Incooperativa,"
            strSQL = strSQL & "      EntidadeExternaOutros.Cdpessoa,"
            strSQL = strSQL & "      EntidadeExternaOutros.Inprodutorrural,"
            strSQL = strSQL & "      EntidadeExternaOutros.Cdregistrotrab,"
            strSQL = strSQL & "      EntidadeExternaOutros.Nrdigcontacorrente"

            ' Filial is matched through the payment's cdFilialPagamento. cdLocal > 0 drops
            ' payments without a location; every insert in this module stores cdLocal 1, so those
            ' rows pass.
            strSQL = strSQL & " FROM Empresa, EntidadeExternaOutros, EntidadeexternaPagamentoOutros, Filial"
            strSQL = strSQL & " WHERE (EntidadeExternaOutros.cdEntidade = EntidadeexternaPagamentoOutros.cdEntidade)"
            strSQL = strSQL & " AND   (EntidadeexternaPagamentoOutros.cdFilialPagamento = Filial.CdFilial) "
            strSQL = strSQL & " AND  (EntidadeexternaPagamentoOutros.cdLocal > 0) "

            ' Only categories 13 to 18 and 23 are selected; every payee insert in this module
            ' writes category 13, so those payees pass this filter.
            strSQL = strSQL & " and (EntidadeExternaOutros.CdCategoriaTrabalhador = 13"
            strSQL = strSQL & "  OR  EntidadeExternaOutros.CdCategoriaTrabalhador = 14"
            strSQL = strSQL & "  OR  EntidadeExternaOutros.CdCategoriaTrabalhador = 15"
            strSQL = strSQL & "  OR  EntidadeExternaOutros.CdCategoriaTrabalhador = 16"
            strSQL = strSQL & "  OR  EntidadeExternaOutros.CdCategoriaTrabalhador = 17"
            strSQL = strSQL & "  OR  EntidadeExternaOutros.CdCategoriaTrabalhador = 18"
            strSQL = strSQL & "  OR  EntidadeExternaOutros.CdCategoriaTrabalhador = 23"
            strSQL = strSQL & ")"
            ' A payment counts if either amount is positive. The SQL generators write vlBruto 0
            ' and put the retained amount in vlDescontoContribuicao, so their rows are found only
            ' through the second condition.
            strSQL = strSQL & " AND  (EntidadeexternaPagamentoOutros.vlBruto > 0 "
            strSQL = strSQL & "  OR   EntidadeexternaPagamentoOutros.vlDescontoContribuicao > 0) "

            ' Para apurar apenas o considerado para o Sefip
            strSQL = strSQL & " AND (EntidadeExternaOutros.inConsideraSefip = -1)"

            strSQL = strSQL & " AND (month(EntidadeexternaPagamentoOutros.dtPagamento) = " & Month(PdtCompetencia)
            strSQL = strSQL & " and year(EntidadeexternaPagamentoOutros.dtPagamento) = " & Year(PdtCompetencia)
            strSQL = strSQL & ")"

            ' The alias must stay SelecaoAutonomos because both the outer select list and the
            ' correlated history lookup refer to the derived table by that name.
            strSQL = strSQL & ") AS SelecaoAutonomos "

            funBuscaValorTerceirosCP = strSQL
        End If
    End Function


    ''' <summary>
    ''' Reports whether any payment is stored with dtPagamento in PAnoExercicio, by counting rows.
    ''' No return type is declared, so the result is an Object holding a Boolean: True when the
    ''' count is positive, False when it is zero or the count query could not be opened.
    ''' </summary>
    Function funExisteEntidadesExternasIRRFImportadas(PAnoExercicio As Short)

        ' CType turns the Short year into its digits, so the filter reads "year(dtPagamento) ="
        ' followed directly by the number.
        glbSQL = "Select count(*) qtdade from ENTIDADEEXTERNAPAGAMENTOOUTROS"
        glbSQL = glbSQL & " where year(dtPagamento) =" & CType(PAnoExercicio, String)
        Dim rec_Contador As VBLibrary.DAORecordset
        ' The recordset is passed to supCreateRecordset to receive the result, and qtdade is read
        ' only after the (Not ok) = 0 test confirms it opened.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rec_Contador)) = 0 Then
            Return rec_Contador("qtdade").Value > 0
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' Rebuilds a year of payments from the integrator instead of from SQL. It deletes every
    ''' payment dated in PAnoExercicio, checks the company/branch query and the year's CPE database,
    ''' calls SubChamaIntegracao, then inserts each returned payment and each payee not yet stored.
    ''' It returns False at the first failed step; rows deleted or inserted before that step stay as
    ''' they are.
    ''' </summary>
    Function FunGeraEntidadeExternaIRRFCPNOVO(PPrefixo As Object, PAnoExercicio As Object, diretorioArquivoCpODBC As String) As Boolean
        ' The delete removes every payment of the year regardless of origin or cdPessoa, which is
        ' what lets the inserts below start from empty; if a later step fails the year stays
        ' deleted.
        glbSQL = "DELETE FROM ENTIDADEEXTERNAPAGAMENTOOUTROS" & vbCrLf
        glbSQL = glbSQL & " WHERE YEAR(dtPagamento) =" & PAnoExercicio
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            Return False
        End If

        ' The company/branch query must open successfully, otherwise the function returns False
        ' with the year's payments already deleted.
        Dim recUnidadeGestora2 As VBLibrary.DAORecordset
        glbSQL = " Select Filial.cdPais, Filial.cdUF, Filial.CdMunicipio, SgUF from Filial, Empresa, UnidadeFederacao "
        glbSQL = glbSQL & "  Where Filial.cdFilial = Empresa.cdFilial "
        glbSQL = glbSQL & "  and Filial.cdPais = UnidadeFederacao.cdpais "
        glbSQL = glbSQL & "  and Filial.cdUF = UnidadeFederacao.cdUF "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, recUnidadeGestora2) Then
            Return False
        End If

        If Not recUnidadeGestora2.EOF Then
            Dim w_cdpaisremu As Short = recUnidadeGestora2("cdPais").Value
            Dim cdmunicipioremu As Double = recUnidadeGestora2("cdMunicipio").Value
            Dim cdufremu As Short = recUnidadeGestora2("cdUF").Value
            Dim sgufremu As String = recUnidadeGestora2("sgUF").Value
        End If
        recUnidadeGestora2.Close()

        glbSQL = " Select Filial.cdPais, Filial.cdUF, Filial.CdMunicipio, SgUF from Filial, Empresa, UnidadeFederacao "
        glbSQL = glbSQL & "  Where Filial.cdFilial = Empresa.cdFilial "
        glbSQL = glbSQL & "  and Filial.cdPais = UnidadeFederacao.cdpais "
        glbSQL = glbSQL & "  and Filial.cdUF = UnidadeFederacao.cdUF "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, recUnidadeGestora2) Then
            Return False
        End If


        ' The CPE name gets the exercise year appended, so each year has its own database: prefix
        ' P and year Y give PCPEY.
        Dim CpcBD As String = glbPrefixoSql & "CPC"
        Dim CpeBD As String = glbPrefixoSql & "CPE" & PAnoExercicio

        Dim rsUnidade As VBLibrary.DAORecordset
        ' This query proves that the year's CPE database and its unidadegestora table can be read:
        ' the recordset is closed unread, and a failure returns False before the integrator is
        ' called.
        glbSQL = " Select cdunidadegestora FROM " & CpeBD & ".dbo.unidadegestora where cdunidadegestora < 9000 and idtipoinstituicao = 1"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsUnidade) Then
            Return False
        End If
        rsUnidade.Close()

        ' SubChamaIntegracao replaces the two module containers; when it returns False, nothing
        ' has been inserted for the year.
        If Not SubChamaIntegracao(diretorioArquivoCpODBC) Then
            Return False
        End If

        ' Each container row becomes one INSERT. VALUES follow the column list position by
        ' position: five amounts from the container, 0 for amounts the integrator does not supply,
        ' sqPagamento 1, dsServico one space, cdFilialPagamento 1 and cdLocal 1, so the rows pass
        ' the cdLocal > 0 filter in funBuscaValorTerceirosCP.
        If clsPagamentosTerceirosCP.Count > 0 Then
            clsPagamentosTerceirosCP.MoveFirst()

            While Not clsPagamentosTerceirosCP.EOF
                glbSQL = "INSERT INTO ENTIDADEEXTERNAPAGAMENTOOUTROS" & vbCrLf
                glbSQL = glbSQL & " (cdEntidade," & vbCrLf
                glbSQL = glbSQL & "  dtPagamento," & vbCrLf
                glbSQL = glbSQL & "  cdDIRF," & vbCrLf
                glbSQL = glbSQL & "  vlDescontoContribuicao," & vbCrLf
                glbSQL = glbSQL & "  vlBrutoINSS," & vbCrLf
                glbSQL = glbSQL & "  vlAliquotaIRRF," & vbCrLf
                glbSQL = glbSQL & "  vlAliquotaRat," & vbCrLf
                glbSQL = glbSQL & "  vlBaseOutrasEmpresas," & vbCrLf
                glbSQL = glbSQL & "  vlCofins," & vbCrLf
                glbSQL = glbSQL & "  vlCSLL," & vbCrLf
                glbSQL = glbSQL & "  vlDescRat," & vbCrLf
                glbSQL = glbSQL & "  vlFrete," & vbCrLf
                glbSQL = glbSQL & "  vlIRPJ," & vbCrLf
                glbSQL = glbSQL & "  vlISS," & vbCrLf
                glbSQL = glbSQL & "  vlLiqCalculo," & vbCrLf
                glbSQL = glbSQL & "  vlMateriais," & vbCrLf
                glbSQL = glbSQL & "  vlPIS," & vbCrLf
                glbSQL = glbSQL & "  vlBruto," & vbCrLf
                glbSQL = glbSQL & "  vlINSSEmpresa," & vbCrLf
                glbSQL = glbSQL & "  vlIRRF," & vbCrLf
                glbSQL = glbSQL & "  vlLiquido," & vbCrLf
                glbSQL = glbSQL & "  vlPensao," & vbCrLf
                glbSQL = glbSQL & "  vlAdiantamento," & vbCrLf
                glbSQL = glbSQL & "  vlINSSIndividual," & vbCrLf
                glbSQL = glbSQL & "  vlOutrasDeducoes," & vbCrLf
                glbSQL = glbSQL & "  vlBaseIRRF," & vbCrLf
                glbSQL = glbSQL & "  vlOutrasEntidades," & vbCrLf
                glbSQL = glbSQL & "  vlBrutoIRRF," & vbCrLf
                glbSQL = glbSQL & "  vlDedDespesaMatlINSS," & vbCrLf
                glbSQL = glbSQL & "  VlTxExpediente," & vbCrLf
                glbSQL = glbSQL & "  sqPagamento," & vbCrLf
                glbSQL = glbSQL & "  dsServico," & vbCrLf
                glbSQL = glbSQL & "  cdFilialPagamento," & vbCrLf
                glbSQL = glbSQL & "  cdLocal," & vbCrLf
                glbSQL = glbSQL & "  cdFormaPagamento," & vbCrLf
                glbSQL = glbSQL & "  nrDependentes," & vbCrLf
                glbSQL = glbSQL & "  cdPessoa," & vbCrLf
                glbSQL = glbSQL & "  nrReciboRPA," & vbCrLf
                glbSQL = glbSQL & "  nrContrato) " & vbCrLf
                glbSQL = glbSQL & "  VALUES" & vbCrLf
                ' With sqPagamento fixed at 1, two container rows with the same cdEntidade,
                ' dtPagamento and CodigoDIRF produce the same primary key; the second insert fails
                ' and the function returns False with the earlier rows already written.
                glbSQL = glbSQL & String.Format(" ({0},", clsPagamentosTerceirosCP.Fields("cdEntidade").AsInteger) & vbCrLf
                ' SQLDate and SQLCurrency render the container values as literal text for the
                ' statement, so no quoting is added here.
                glbSQL = glbSQL & String.Format(" {0},", clsPagamentosTerceirosCP.Fields("dtPagamento").SQLDate) & vbCrLf
                ' The DIRF code is read from the container field CodigoDIRF and written to the
                ' table column cdDIRF.
                glbSQL = glbSQL & String.Format(" {0},", clsPagamentosTerceirosCP.Fields("CodigoDIRF").AsInteger) & vbCrLf
                glbSQL = glbSQL & String.Format(" {0},", clsPagamentosTerceirosCP.Fields("vlDescontoContribuicao").SQLCurrency) & vbCrLf
                glbSQL = glbSQL & String.Format(" {0},", clsPagamentosTerceirosCP.Fields("vlBrutoINSS").SQLCurrency) & vbCrLf
                glbSQL = glbSQL & " 0," & vbCrLf
                glbSQL = glbSQL & " 0," & vbCrLf
                glbSQL = glbSQL & " 0," & vbCrLf
                glbSQL = glbSQL & " 0," & vbCrLf
                glbSQL = glbSQL & " 0," & vbCrLf
                glbSQL = glbSQL & " 0," & vbCrLf
                glbSQL = glbSQL & " 0," & vbCrLf
                glbSQL = glbSQL & " 0," & vbCrLf
                glbSQL = glbSQL & " 0," & vbCrLf
                glbSQL = glbSQL & " 0," & vbCrLf
                glbSQL = glbSQL & " 0," & vbCrLf
                glbSQL = glbSQL & " 0," & vbCrLf
                glbSQL = glbSQL & String.Format(" {0},", clsPagamentosTerceirosCP.Fields("vlBruto").SQLCurrency) & vbCrLf
                glbSQL = glbSQL & " 0," & vbCrLf
                glbSQL = glbSQL & String.Format(" {0},", clsPagamentosTerceirosCP.Fields("vlIRRF").SQLCurrency) & vbCrLf
                glbSQL = glbSQL & String.Format(" {0},", clsPagamentosTerceirosCP.Fields("vlLiquido").SQLCurrency) & vbCrLf
                glbSQL = glbSQL & " 0," & vbCrLf
                glbSQL = glbSQL & " 0," & vbCrLf
                glbSQL = glbSQL & " 0," & vbCrLf
                glbSQL = glbSQL & String.Format(" {0},", clsPagamentosTerceirosCP.Fields("vlOutrasDeducoes").SQLCurrency) & vbCrLf
                glbSQL = glbSQL & " 0," & vbCrLf
                glbSQL = glbSQL & " 0," & vbCrLf
                glbSQL = glbSQL & String.Format(" {0},", clsPagamentosTerceirosCP.Fields("vlBrutoIRRF").SQLCurrency) & vbCrLf
                glbSQL = glbSQL & " 0," & vbCrLf
                glbSQL = glbSQL & " 0," & vbCrLf
                ' This fixed 1 fills sqPagamento, the third position in the column list; the next
                ' three values fill dsServico, cdFilialPagamento and cdLocal.
                glbSQL = glbSQL & " 1," & vbCrLf
                glbSQL = glbSQL & " ' '," & vbCrLf
                glbSQL = glbSQL & " 1," & vbCrLf
                glbSQL = glbSQL & " 1," & vbCrLf
                glbSQL = glbSQL & String.Format(" {0}, ", clsPagamentosTerceirosCP.Fields("cdFormaPagamento").AsInteger) & vbCrLf
                glbSQL = glbSQL & " 0," & vbCrLf
                ' cdPessoa is stored as 0, the value that funMontaLinhaDetalheEntidadeExternaCP
                ' and subProcessaFuncionarioEntidadeExternaCP filter on.
                glbSQL = glbSQL & " 0," & vbCrLf
                glbSQL = glbSQL & " 0," & vbCrLf
                glbSQL = glbSQL & " 0)" & vbCrLf
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    Return False
                End If
                clsPagamentosTerceirosCP.MoveNext()
            End While
        End If


        ' Each payee is sent as one batch with IF NOT EXISTS around the INSERT, so a payee already
        ' in EntidadeExternaOutros keeps its stored data and the integrator's row for it is
        ' ignored without error.
        If clsTerceirosCP.Count > 0 Then
            clsTerceirosCP.MoveFirst()

            While Not clsTerceirosCP.EOF
                ' verifica se já existe esse cd entidade
                glbSQL = String.Format("IF NOT EXISTS(SELECT cdEntidade FROM EntidadeExternaOutros WHERE cdEntidade = {0})", clsTerceirosCP.Fields("cdEntidade").AsInteger) & vbCrLf
                ' caso não exista, insere o registro
                glbSQL = glbSQL & "BEGIN" & vbCrLf
                glbSQL = glbSQL & "  INSERT INTO ENTIDADEEXTERNAOUTROS" & vbCrLf
                glbSQL = glbSQL & "  (cdAgenteNocivo," & vbCrLf
                glbSQL = glbSQL & "   InConsideraSefip," & vbCrLf
                glbSQL = glbSQL & "   NmOrgaoIdentidade," & vbCrLf
                glbSQL = glbSQL & "   NrIdentidade," & vbCrLf
                glbSQL = glbSQL & "   SgEstadoIdentidade," & vbCrLf
                glbSQL = glbSQL & "   CdEntidade," & vbCrLf
                glbSQL = glbSQL & "   dsEndereco," & vbCrLf
                glbSQL = glbSQL & "   cdBairro," & vbCrLf
                glbSQL = glbSQL & "   cdCep," & vbCrLf
                glbSQL = glbSQL & "   NmEntidade," & vbCrLf
                glbSQL = glbSQL & "   NaEntidade," & vbCrLf
                glbSQL = glbSQL & "   tpInscricao," & vbCrLf
                glbSQL = glbSQL & "   NrInscricao," & vbCrLf
                glbSQL = glbSQL & "   DsComplemento," & vbCrLf
                glbSQL = glbSQL & "   NrEndereco," & vbCrLf
                glbSQL = glbSQL & "   NrFone," & vbCrLf
                glbSQL = glbSQL & "   NrInscricaoEstadual," & vbCrLf
                glbSQL = glbSQL & "   Email," & vbCrLf
                glbSQL = glbSQL & "   NrFoneFax," & vbCrLf
                glbSQL = glbSQL & "   CdMunicipio," & vbCrLf
                glbSQL = glbSQL & "   cdPais," & vbCrLf
                glbSQL = glbSQL & "   cdUF," & vbCrLf
                glbSQL = glbSQL & "   CdLogradouro," & vbCrLf
                glbSQL = glbSQL & "   NrSegmento," & vbCrLf
                glbSQL = glbSQL & "   NrBancoContaCorrente," & vbCrLf
                glbSQL = glbSQL & "   NrAgenciaContaCorrente," & vbCrLf
                glbSQL = glbSQL & "   NrContaCorrente," & vbCrLf
                glbSQL = glbSQL & "   nrCaixaPostal," & vbCrLf
                glbSQL = glbSQL & "   nrCampo1," & vbCrLf
                glbSQL = glbSQL & "   nrCampo2," & vbCrLf
                glbSQL = glbSQL & "   cdCategoriaTrabalhador," & vbCrLf
                glbSQL = glbSQL & "   inCooperativa," & vbCrLf
                glbSQL = glbSQL & "   cdPessoa," & vbCrLf
                glbSQL = glbSQL & "   inProdutorRural," & vbCrLf
                glbSQL = glbSQL & "   cdRegistroTrab," & vbCrLf
                glbSQL = glbSQL & "   NrDigContaCorrente)" & vbCrLf
                glbSQL = glbSQL & "  VALUES" & vbCrLf
                ' Every payee gets cdAgenteNocivo 0, InConsideraSefip -1 and, further down,
                ' category 13, which are the values funBuscaValorTerceirosCP selects on.
                glbSQL = glbSQL & " (0," & vbCrLf
                glbSQL = glbSQL & "  -1," & vbCrLf
                glbSQL = glbSQL & "  ' '," & vbCrLf
                glbSQL = glbSQL & "  ' '," & vbCrLf
                ' SgEstadoIdentidade is escaped by doubling single quotes, whereas the address,
                ' name and inscription below have single quotes removed entirely.
                glbSQL = glbSQL & String.Format("  '{0}',", clsTerceirosCP.Fields("SgEstadoIdentidade").AsString.Replace("'", "''")) & vbCrLf
                glbSQL = glbSQL & String.Format("  {0},", clsTerceirosCP.Fields("cdEntidade").AsInteger) & vbCrLf
                ' LEFT cuts the address to the 50 characters of the dsEndereco column; the name
                ' gets the same treatment at 45 characters.
                glbSQL = glbSQL & String.Format("  LEFT('{0}',50),", clsTerceirosCP.Fields("dsEndereco").AsString.Replace("'", "")) & vbCrLf
                glbSQL = glbSQL & "  1," & vbCrLf
                glbSQL = glbSQL & String.Format("  {0},", clsTerceirosCP.Fields("cdCep").AsInteger) & vbCrLf
                glbSQL = glbSQL & String.Format("  LEFT('{0}',45),", clsTerceirosCP.Fields("NmEntidade").AsString.Replace("'", "")) & vbCrLf
                glbSQL = glbSQL & "  ' '," & vbCrLf
                glbSQL = glbSQL & String.Format("  {0},", clsTerceirosCP.Fields("tpInscricao").AsInteger) & vbCrLf
                ' The inscription is sent as a quoted string into a FLOAT column, so the server
                ' converts it; a value with characters other than digits makes the conversion, and
                ' with it this insert, fail.
                glbSQL = glbSQL & String.Format("  '{0}',", clsTerceirosCP.Fields("nrInscricao").AsString.Replace("'", "")) & vbCrLf
                glbSQL = glbSQL & "  ' '," & vbCrLf
                glbSQL = glbSQL & String.Format("  {0},", clsTerceirosCP.Fields("NrEndereco").AsInteger) & vbCrLf
                glbSQL = glbSQL & "  ' '," & vbCrLf
                glbSQL = glbSQL & "  ' '," & vbCrLf
                glbSQL = glbSQL & "  ' '," & vbCrLf
                glbSQL = glbSQL & "  ' '," & vbCrLf
                glbSQL = glbSQL & String.Format("  {0},", clsTerceirosCP.Fields("cdMunicipio").AsInteger) & vbCrLf
                glbSQL = glbSQL & String.Format("  {0},", clsTerceirosCP.Fields("cdUF").AsInteger) & vbCrLf
                glbSQL = glbSQL & String.Format("  {0},", clsTerceirosCP.Fields("cdUF").AsInteger) & vbCrLf
                glbSQL = glbSQL & String.Format("  {0},", clsTerceirosCP.Fields("CdLogradouro").AsInteger) & vbCrLf
                glbSQL = glbSQL & String.Format("  {0},", clsTerceirosCP.Fields("NrSegmento").AsInteger) & vbCrLf
                glbSQL = glbSQL & String.Format("  {0},", clsTerceirosCP.Fields("NrBancoContaCorrente").AsInteger) & vbCrLf
                glbSQL = glbSQL & String.Format("  {0},", clsTerceirosCP.Fields("NrAgenciaContaCorrente").AsInteger) & vbCrLf
                glbSQL = glbSQL & String.Format("  {0},", clsTerceirosCP.Fields("NrContaCorrente").AsInteger) & vbCrLf
                glbSQL = glbSQL & String.Format("  {0},", clsTerceirosCP.Fields("nrCaixaPostal").AsInteger) & vbCrLf
                ' The container's cdGrupoCboCargo and cdCboCargo are stored in nrCampo1 and
                ' nrCampo2, which funBuscaValorTerceirosCP reads back as Cdgrupocbocargo and
                ' Cdcbocargo.
                glbSQL = glbSQL & String.Format("  {0},", clsTerceirosCP.Fields("cdGrupoCboCargo").AsInteger) & vbCrLf
                glbSQL = glbSQL & String.Format("  {0},", clsTerceirosCP.Fields("cdCboCargo").AsInteger) & vbCrLf
                glbSQL = glbSQL & "  13," & vbCrLf
                glbSQL = glbSQL & "  0," & vbCrLf
                glbSQL = glbSQL & "  0," & vbCrLf
                glbSQL = glbSQL & "  0," & vbCrLf
                glbSQL = glbSQL & "  0," & vbCrLf
                glbSQL = glbSQL & "  ' ')" & vbCrLf
                glbSQL = glbSQL & "END" & vbCrLf
                ' A failed payee insert returns False; the payments and the payees inserted before
                ' it are already written.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    Return False
                End If
                clsTerceirosCP.MoveNext()
            End While
        End If

        ' True is reached only after both containers have been walked to EOF without a failed
        ' statement.
        Return True
    End Function


    ''' <summary>
    ''' Rebuilds a whole year of payments from the year's CPE database using SQL alone. It deletes
    ''' the year's payments, inserts one grouped row per entity, date and payment form built from
    ''' retentions on liquidations, then adds suppliers not yet stored as payees. Each step runs
    ''' only if the previous statement succeeded. PAnoExercicio is concatenated into the database
    ''' name and every filter, so it must be a bare year number.
    ''' </summary>
    Sub subGeraEntidadeExternaIRRFCP(PPrefixo, PAnoExercicio)
        glbSQL = "Delete * from ENTIDADEEXTERNAPAGAMENTOOUTROS"
        glbSQL = glbSQL & " where year(dtPagamento) =" & PAnoExercicio
        ' If the delete fails, nothing else runs and the year's stored payments are left as they
        ' were.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)) = 0 Then

            Dim recUnidadeGestora2 As VBLibrary.DAORecordset
            glbSQL = " Select Filial.cdPais, Filial.cdUF, Filial.CdMunicipio, SgUF from Filial, Empresa, UnidadeFederacao "
            glbSQL = glbSQL & "  Where Filial.cdFilial = Empresa.cdFilial "
            glbSQL = glbSQL & "  and Filial.cdPais = UnidadeFederacao.cdpais "
            glbSQL = glbSQL & "  and Filial.cdUF = UnidadeFederacao.cdUF "
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, recUnidadeGestora2)) = 0 Then

                If Not recUnidadeGestora2.EOF Then
                    Dim w_cdpaisremu As Short = recUnidadeGestora2("cdPais").Value
                    Dim cdmunicipioremu As Double = recUnidadeGestora2("cdMunicipio").Value
                    Dim cdufremu As Short = recUnidadeGestora2("cdUF").Value
                    Dim sgufremu As String = recUnidadeGestora2("sgUF").Value
                End If
                recUnidadeGestora2.Close()

                ' Database names come from glbPrefixoSql: prefix P and year Y give PCPC and PCPEY,
                ' so both databases must exist under those names.
                Dim CpcBD As String = glbPrefixoSql & "CPC"
                Dim CpeBD As String = glbPrefixoSql & "CPE" & PAnoExercicio

                ' INSERT ... SELECT writes all rows in one statement, so either the whole grouped
                ' result is stored or, on failure, none of it is.
                glbSQL = "INSERT INTO ENTIDADEEXTERNAPAGAMENTOOUTROS"
                glbSQL = glbSQL & " (cdEntidade,"
                glbSQL = glbSQL & " dtPagamento,"
                glbSQL = glbSQL & " vlDescontoContribuicao,"
                glbSQL = glbSQL & " vlBrutoINSS,"
                glbSQL = glbSQL & " vlAliquotaIRRF,"
                glbSQL = glbSQL & " vlAliquotaRat,"
                glbSQL = glbSQL & " vlBaseOutrasEmpresas,"
                glbSQL = glbSQL & " vlCofins,"
                glbSQL = glbSQL & " vlCSLL,"
                glbSQL = glbSQL & " vlDescRat,"
                glbSQL = glbSQL & " vlFrete,"
                glbSQL = glbSQL & " vlIRPJ,"
                glbSQL = glbSQL & " vlISS,"
                glbSQL = glbSQL & " vlLiqCalculo,"
                glbSQL = glbSQL & " vlMateriais,"
                glbSQL = glbSQL & " vlPIS,"
                glbSQL = glbSQL & " vlBruto,"
                glbSQL = glbSQL & " vlINSSEmpresa,"
                glbSQL = glbSQL & " vlIRRF,"
                glbSQL = glbSQL & " vlLiquido,"
                glbSQL = glbSQL & " vlPensao,"
                glbSQL = glbSQL & " vlAdiantamento,"
                glbSQL = glbSQL & " vlINSSIndividual,"
                glbSQL = glbSQL & " vlOutrasDeducoes,"
                glbSQL = glbSQL & " vlBaseIRRF,"
                glbSQL = glbSQL & " vlOutrasEntidades,"
                glbSQL = glbSQL & " vlBrutoIRRF,"
                glbSQL = glbSQL & " vlDedDespesaMatlINSS,"
                glbSQL = glbSQL & " VlTxExpediente,"
                glbSQL = glbSQL & " sqPagamento,"
                glbSQL = glbSQL & " dsServico,"
                glbSQL = glbSQL & " cdFilialPagamento,"
                glbSQL = glbSQL & " cdLocal,"
                glbSQL = glbSQL & " cdFormaPagamento,"
                glbSQL = glbSQL & " nrDependentes,"
                glbSQL = glbSQL & " cdPessoa,"
                glbSQL = glbSQL & " nrReciboRPA,"
                glbSQL = glbSQL & " nrContrato)"
                ' The outer SELECT sums every amount over the union below and groups by entity,
                ' date and the constant columns, so each entity gets one row per dtPagamento and
                ' cdFormaPagamento, holding both its idTipo 1 retention totals and its IRRF
                ' totals.
                glbSQL = glbSQL & " SELECT cdEntidade, dtPagamento, SUM(vlDescontoContribuicao) as vlDescontoContribuicao, SUM(vlBrutoINSS) as vlBrutoINSS,"
                glbSQL = glbSQL & " SUM(vlAliquotaIRRF) as vlAliquotaIRRF,"
                glbSQL = glbSQL & " SUM(vlAliquotaRat) as vlAliquotaRat,"
                glbSQL = glbSQL & " SUM(vlBaseOutrasEmpresas) as vlBaseOutrasEmpresas,"
                glbSQL = glbSQL & " SUM(vlCofins) as vlCofins,"
                glbSQL = glbSQL & " SUM(vlCSLL) as vlCSLL,"
                glbSQL = glbSQL & " SUM(vlDescRat) as vlDescRat,"
                glbSQL = glbSQL & " SUM(vlFrete) as vlFrete,"
                glbSQL = glbSQL & " SUM(vlIRPJ) as vlIRPJ,"
                glbSQL = glbSQL & " SUM(vlISS) as vlISS,"
                glbSQL = glbSQL & " SUM(vlLiqCalculo) as vlLiqCalculo,"
                glbSQL = glbSQL & " SUM(vlMateriais) as vlMateriais,"
                glbSQL = glbSQL & " SUM(vlPIS) as vlPIS,"
                glbSQL = glbSQL & " SUM(vlBruto) as vlBruto,"
                glbSQL = glbSQL & " SUM(vlINSSEmpresa) as vlINSSEmpresa,"
                glbSQL = glbSQL & " SUM(vlIRRF) as vlIRRF,"
                glbSQL = glbSQL & " SUM(vlLiquido) as vlLiquido,"
                glbSQL = glbSQL & " SUM(vlPensao) as vlPensao,"
                glbSQL = glbSQL & " SUM(vlAdiantamento) as vlAdiantamento,"
                glbSQL = glbSQL & " SUM(vlINSSIndividual) as vlINSSIndividual,"
                glbSQL = glbSQL & " SUM(vlOutrasDeducoes) as vlOutrasDeducoes,"
                glbSQL = glbSQL & " SUM(vlBaseIRRF) as vlBaseIRRF,"
                glbSQL = glbSQL & " SUM(vlOutrasEntidades) as vlOutrasEntidades,"
                glbSQL = glbSQL & " SUM(vlBrutoIRRF) as vlBrutoIRRF,"
                glbSQL = glbSQL & " SUM(vlDedDespesaMatlINSS) as vlDedDespesaMatlINSS,"
                glbSQL = glbSQL & " SUM(VlTxExpediente) as VlTxExpediente,"
                glbSQL = glbSQL & " sqPagamento,"
                glbSQL = glbSQL & " dsServico,"
                glbSQL = glbSQL & " cdFilialPagamento,"
                glbSQL = glbSQL & " cdLocal,"
                glbSQL = glbSQL & " cdFormaPagamento,"
                glbSQL = glbSQL & " nrDependentes,"
                glbSQL = glbSQL & " cdPessoa,"
                glbSQL = glbSQL & " nrReciboRPA,"
                glbSQL = glbSQL & " nrContrato"
                glbSQL = glbSQL & " FROM ("
                ' First branch: one row per idTipo 1 retention, carrying the retained amount as
                ' vlDescontoContribuicao and the amount of the liquidation it belongs to as
                ' vlBrutoINSS; every other amount is 0 so the outer SUM adds nothing for it.
                glbSQL = glbSQL & " Select ed.cdFornecedor as cdEntidade,"
                glbSQL = glbSQL & " r.dtLiquidacao as dtPagamento,"
                ' The cast to float gives both branches the same type for this column before they
                ' are unioned and summed.
                glbSQL = glbSQL & " cast(vlRetencao as float) as vlDescontoContribuicao,"
                glbSQL = glbSQL & " cast(vlMovimento as float) as vlBrutoINSS,"
                glbSQL = glbSQL & " 0 as vlAliquotaIRRF,"
                glbSQL = glbSQL & " 0 as vlAliquotaRat,"
                glbSQL = glbSQL & " 0 as vlBaseOutrasEmpresas,"
                glbSQL = glbSQL & " 0 as vlCofins,"
                glbSQL = glbSQL & " 0 as vlCSLL,"
                glbSQL = glbSQL & " 0 as vlDescRat,"
                glbSQL = glbSQL & " 0 as vlFrete,"
                glbSQL = glbSQL & " 0 as vlIRPJ,"
                glbSQL = glbSQL & " 0 as vlISS,"
                glbSQL = glbSQL & " 0 as vlLiqCalculo,"
                glbSQL = glbSQL & " 0 as vlMateriais,"
                glbSQL = glbSQL & " 0 as vlPIS,"
                glbSQL = glbSQL & " 0 as vlBruto,"
                glbSQL = glbSQL & " 0 as vlINSSEmpresa,"
                glbSQL = glbSQL & " 0 as vlIRRF,"
                glbSQL = glbSQL & " 0 as vlLiquido,"
                glbSQL = glbSQL & " 0 as vlPensao,"
                glbSQL = glbSQL & " 0 as vlAdiantamento,"
                glbSQL = glbSQL & " 0 as vlINSSIndividual,"
                glbSQL = glbSQL & " 0 as vlOutrasDeducoes,"
                glbSQL = glbSQL & " 0 as vlBaseIRRF,"
                glbSQL = glbSQL & " 0 as vlOutrasEntidades,"
                glbSQL = glbSQL & " 0 as vlBrutoIRRF,"
                glbSQL = glbSQL & " 0 as vlDedDespesaMatlINSS,"
                glbSQL = glbSQL & " 0 as VlTxExpediente,"
                glbSQL = glbSQL & " 0 as sqPagamento,"
                glbSQL = glbSQL & " ' ' as dsServico,"
                glbSQL = glbSQL & " 1 as cdFilialPagamento,"
                glbSQL = glbSQL & " 1 as cdLocal,"
                ' Supplier type 1 maps to payment form 1 and every other admitted type to 2; type
                ' 3 suppliers are excluded by the filter below.
                glbSQL = glbSQL & " case when f.idTipoFornecedor = 1 then 1 else 2 end as cdFormaPagamento, "
                glbSQL = glbSQL & " 0 as nrDependentes,"
                glbSQL = glbSQL & " 0 as cdPessoa,"
                glbSQL = glbSQL & " 0 as nrReciboRPA,"
                glbSQL = glbSQL & " 0 as nrContrato"
                glbSQL = glbSQL & " from "
                glbSQL = glbSQL & CpeBD + ".dbo.retencaoempenho r, "
                glbSQL = glbSQL & CpeBD + ".dbo.dataview_pparetencao cr, "
                glbSQL = glbSQL & CpeBD + ".dbo.unidadegestora ug,"
                glbSQL = glbSQL & " (SELECT e.cdUnidadeGestora, e.dtAnoEmissao, e.nrEmpenho, e.cdFornecedor, d.cdNaturezaDespesa, e.cdCategoriaRestos"
                glbSQL = glbSQL & " FROM "
                glbSQL = glbSQL & CpeBD + ".dbo.empenho e "
                glbSQL = glbSQL & " LEFT JOIN " & CpeBD & ".dbo.dataview_despesa d"
                glbSQL = glbSQL & " ON e.cdDespesa = d.cdDespesa and e.cdUnidadeGestora = d.cdUnidadeGestora) ed, "
                glbSQL = glbSQL & CpeBD + ".dbo.queryFornecedor f, "
                glbSQL = glbSQL & CpcBD + ".dbo.localextra ef, "
                glbSQL = glbSQL & CpeBD + ".dbo.movimento m"
                ' Each retention is tied to its ed row, its supplier f, the supplier's ef row and
                ' the movement whose nrSequencia equals the retention's nrSequenciaLiquidacao, so
                ' vlMovimento is the amount of the liquidation the retention belongs to.
                glbSQL = glbSQL & " Where cr.cdRetencao = r.cdRetencao"
                glbSQL = glbSQL & " And ug.cdUnidadeGestora = cr.cdUnidadeGestora"
                glbSQL = glbSQL & " and ug.idFormaContabilizacao = 1"
                glbSQL = glbSQL & " and ed.cdUnidadeGestora = r.cdUnidadeGestora"
                glbSQL = glbSQL & " and ed.dtAnoEmissao = r.dtAnoEmissao"
                glbSQL = glbSQL & " and ed.nrEmpenho = r.nrEmpenho"
                glbSQL = glbSQL & " and ed.cdFornecedor = f.cdFornecedor"
                glbSQL = glbSQL & " and ef.cdFornecedor = f.cdFornecedor"
                glbSQL = glbSQL & " and ef.cdUnidadeGestora = f.cdUnidadeGestora"
                glbSQL = glbSQL & " and ed.cdUnidadeGestora = m.cdUnidadeGestora"
                ' Because ug is already limited to idFormaContabilizacao = 1, this CASE always
                ' takes its ELSE branch, so f must belong to the unit returned by the scalar
                ' subquery; that subquery must return a single row, or the server rejects the
                ' comparison and the whole insert fails.
                glbSQL = glbSQL & " AND f.cdUnidadeGestora = CASE WHEN ug.idFormaContabilizacao = 2 THEN ef.cdUnidadeGestora"
                glbSQL = glbSQL & " ELSE (select cdUnidadeGestora from VeldaRio16_CPE2016.dbo.unidadegestora UGG Where idTipoInstituicao = 1 and UGG.cdUnidadeGestora < 9000) end"
                glbSQL = glbSQL & " and ed.dtAnoEmissao = m.dtAnoEmissao"
                glbSQL = glbSQL & " and ed.nrEmpenho = m.nrEmpenho"
                glbSQL = glbSQL & " and cr.idTipo = 1"
                glbSQL = glbSQL & " and m.cdUnidadeGestora = r.cdUnidadeGestora"
                glbSQL = glbSQL & " and m.nrSequencia = r.nrSequenciaLiquidacao"
                glbSQL = glbSQL & " and m.inMovimentoRestos = 0"
                ' ed rows issued in the exercise year are dropped when cdNaturezaDespesa starts
                ' with 3.1, earlier ones when cdCategoriaRestos starts with 31. Because
                ' dataview_despesa is left-joined, a current-year row without despesa has a NULL
                ' natureza; NOT LIKE on NULL is unknown, so that row is dropped too.
                glbSQL = glbSQL & " and ( (ed.dtAnoEmissao = " & PAnoExercicio & " AND not ed.cdNaturezaDespesa like '3.1%')"
                glbSQL = glbSQL & " OR (ed.dtAnoEmissao < " & PAnoExercicio & " AND not ed.cdCategoriaRestos like '31%') )"
                glbSQL = glbSQL & " and f.idTipoFornecedor <> 3"
                glbSQL = glbSQL & " and year(dtLiquidacao) = " & PAnoExercicio
                glbSQL = glbSQL & " and r.idempenho = 1"
                ' UNION ALL keeps rows even when both branches produce identical ones, which the
                ' outer SUM needs in order to add them rather than merge them.
                glbSQL = glbSQL & " Union ALL"
                ' Second branch: IRRF. It takes YY below and sums, per supplier, liquidation date
                ' and payment form, the IRRF, the other retentions and the liquidation amounts, so
                ' vlBrutoIRRF is the total liquidated on that date in liquidations that had IRRF.
                glbSQL = glbSQL & " select cdFornecedor as cdEntidade, dtLiquidacao as dtPagamento, "
                glbSQL = glbSQL & " 0 as vlDescontoContribuicao,"
                glbSQL = glbSQL & " 0 as vlBrutoINSS,"
                glbSQL = glbSQL & " 0 as vlAliquotaIRRF,"
                glbSQL = glbSQL & " 0 as vlAliquotaRat,"
                glbSQL = glbSQL & " 0 as vlBaseOutrasEmpresas,"
                glbSQL = glbSQL & " 0 as vlCofins,"
                glbSQL = glbSQL & " 0 as vlCSLL,"
                glbSQL = glbSQL & " 0 as vlDescRat,"
                glbSQL = glbSQL & " 0 as vlFrete,"
                glbSQL = glbSQL & " 0 as vlIRPJ,"
                glbSQL = glbSQL & " 0 as vlISS,"
                glbSQL = glbSQL & " 0 as vlLiqCalculo,"
                glbSQL = glbSQL & " 0 as vlMateriais,"
                glbSQL = glbSQL & " 0 as vlPIS,"
                glbSQL = glbSQL & " 0 as vlBruto,"
                glbSQL = glbSQL & " 0 as vlINSSEmpresa,"
                glbSQL = glbSQL & " SUM(vlIRRF) as vlIRRF,"
                glbSQL = glbSQL & " 0 as vlLiquido,"
                glbSQL = glbSQL & " 0 as vlPensao,"
                glbSQL = glbSQL & " 0 as vlAdiantamento,"
                glbSQL = glbSQL & " 0 as vlINSSIndividual,"
                glbSQL = glbSQL & " SUM(vlOutrasDeducoes) as vlOutrasDeducoes,"
                glbSQL = glbSQL & " 0 as vlBaseIRRF,"
                glbSQL = glbSQL & " 0 as vlOutrasEntidades,"
                glbSQL = glbSQL & " SUM(vlMovimento) as vlBrutoIRRF,"
                glbSQL = glbSQL & " 0 as vlDedDespesaMatlINSS,"
                glbSQL = glbSQL & " 0 as VlTxExpediente,"
                glbSQL = glbSQL & " 0 as sqPagamento,"
                glbSQL = glbSQL & " ' ' as dsServico,"
                glbSQL = glbSQL & " 1 as cdFilialPagamento,"
                glbSQL = glbSQL & " 1 as cdLocal,"
                glbSQL = glbSQL & " cdFormaPagamento,"
                glbSQL = glbSQL & " 0 as nrDependentes,"
                glbSQL = glbSQL & " 0 as cdPessoa,"
                glbSQL = glbSQL & " 0 as nrReciboRPA,"
                glbSQL = glbSQL & " 0 as nrContrato"
                glbSQL = glbSQL & " FROM ("
                ' YY groups by liquidation and vlMovimento, so each liquidation's amount appears
                ' once however many retentions it has. Example: a liquidation of 1000 with an
                ' idTipo 3 retention of 15 and an idTipo 2 retention of 46.5 gives IRRF 15, other
                ' 46.5, amount 1000; a second liquidation of 500 the same day with IRRF 7.5 makes
                ' the group above total IRRF 22.5, other 46.5, vlBrutoIRRF 1500.
                glbSQL = glbSQL & " select case when f.idTipoFornecedor = 1 then 1 else 2 end as cdFormaPagamento, ed.cdFornecedor, r.nrSequenciaLiquidacao, r.dtLiquidacao, m.vlMovimento, SUM(case when cr.idTipo = 3 then r.vlRetencao else 0 end) as vlIRRF, SUM(case when cr.idTipo <> 3 then r.vlRetencao else 0 end) as vlOutrasDeducoes"
                glbSQL = glbSQL & " from "
                glbSQL = glbSQL & CpeBD + ".dbo.retencaoempenho r, "
                glbSQL = glbSQL & CpeBD + ".dbo.dataview_pparetencao cr, "
                glbSQL = glbSQL & CpeBD + ".dbo.unidadegestora ug,"
                glbSQL = glbSQL & " (SELECT e.cdUnidadeGestora, e.dtAnoEmissao, e.nrEmpenho, e.cdFornecedor, d.cdNaturezaDespesa, e.cdCategoriaRestos"
                glbSQL = glbSQL & " FROM "
                glbSQL = glbSQL & CpeBD & ".dbo.empenho e "
                glbSQL = glbSQL & " LEFT JOIN "
                glbSQL = glbSQL & CpeBD + ".dbo.dataview_despesa d"
                glbSQL = glbSQL & " ON e.cdDespesa = d.cdDespesa and e.cdUnidadeGestora = d.cdUnidadeGestora) ed, "
                glbSQL = glbSQL & CpeBD + ".dbo.queryFornecedor f, "
                glbSQL = glbSQL & CpcBD + ".dbo.localextra ef, "
                glbSQL = glbSQL & CpeBD + ".dbo.movimento m"
                glbSQL = glbSQL & " Where cr.cdRetencao = r.cdRetencao"
                glbSQL = glbSQL & " and ug.cdUnidadeGestora = cr.cdUnidadeGestora"
                glbSQL = glbSQL & " and ug.idFormaContabilizacao = 1"
                glbSQL = glbSQL & " and ed.cdUnidadeGestora = r.cdUnidadeGestora"
                glbSQL = glbSQL & " and ed.dtAnoEmissao = r.dtAnoEmissao"
                glbSQL = glbSQL & " and ed.nrEmpenho = r.nrEmpenho"
                glbSQL = glbSQL & " and ed.cdFornecedor = f.cdFornecedor"
                glbSQL = glbSQL & " and ef.cdFornecedor = f.cdFornecedor"
                glbSQL = glbSQL & " and ef.cdUnidadeGestora = f.cdUnidadeGestora"
                glbSQL = glbSQL & " and ed.cdUnidadeGestora = m.cdUnidadeGestora"
                glbSQL = glbSQL & " AND f.cdUnidadeGestora = CASE WHEN ug.idFormaContabilizacao = 2 THEN ef.cdUnidadeGestora"
                glbSQL = glbSQL & " ELSE (select cdUnidadeGestora from VeldaRio16_CPE2016.dbo.unidadegestora UGG Where idTipoInstituicao = 1 and UGG.cdUnidadeGestora < 9000) end"
                glbSQL = glbSQL & " AND f.cdUnidadeGestora = CASE WHEN ug.idFormaContabilizacao = 2 THEN ef.cdUnidadeGestora"
                glbSQL = glbSQL & " ELSE (select cdUnidadeGestora from VeldaRio16_CPE2016.dbo.unidadegestora UGG Where idTipoInstituicao = 1 and UGG.cdUnidadeGestora < 9000) end"
                glbSQL = glbSQL & " and ed.dtAnoEmissao = m.dtAnoEmissao"
                glbSQL = glbSQL & " and ed.nrEmpenho = m.nrEmpenho"
                glbSQL = glbSQL & " and m.cdUnidadeGestora = r.cdUnidadeGestora"
                glbSQL = glbSQL & " and m.nrSequencia = r.nrSequenciaLiquidacao"
                glbSQL = glbSQL & " and m.inMovimentoRestos = 0"
                glbSQL = glbSQL & " and ( (ed.dtAnoEmissao = " & PAnoExercicio & " AND not ed.cdNaturezaDespesa like '3.1%')"
                glbSQL = glbSQL & " or (ed.dtAnoEmissao < " & PAnoExercicio & " AND not ed.cdCategoriaRestos like '31%') )"
                ' idTipo 1 retentions are left to the first branch, so they never count as
                ' vlOutrasDeducoes here.
                glbSQL = glbSQL & " and cr.idTipo <> 1 and f.idTipoFornecedor <> 3"
                glbSQL = glbSQL & " and year(dtLiquidacao) = " & PAnoExercicio
                glbSQL = glbSQL & " and r.idempenho = 1"
                glbSQL = glbSQL & " GROUP BY f.idTipoFornecedor, ed.cdFornecedor, r.nrSequenciaLiquidacao, r.dtLiquidacao, m.vlMovimento"
                ' Liquidations without an idTipo 3 retention are dropped here, so their other
                ' retentions and amounts never reach vlOutrasDeducoes or vlBrutoIRRF.
                glbSQL = glbSQL & " HAVING SUM(case when cr.idTipo = 3 then r.vlRetencao else 0 end) > 0 ) YY"
                ' This grouping adds up the liquidations of one supplier on one date, turning the
                ' per-liquidation rows of YY into one row per supplier, date and form.
                glbSQL = glbSQL & " GROUP BY cdFornecedor, dtLiquidacao, cdFormaPagamento"


                ' The outer GROUP BY merges the two branches: in the example above, an idTipo 1
                ' retention of 110 on the 1000 liquidation adds vlDescontoContribuicao 110 and
                ' vlBrutoINSS 1000 to the same row that carries IRRF 22.5, since every grouped
                ' column matches.
                glbSQL = glbSQL & " ) XX"
                glbSQL = glbSQL & " GROUP BY cdEntidade, dtPagamento,"
                glbSQL = glbSQL & " sqPagamento,"
                glbSQL = glbSQL & " dsServico,"
                glbSQL = glbSQL & " cdFilialPagamento,"
                glbSQL = glbSQL & " cdLocal,"
                glbSQL = glbSQL & " cdFormaPagamento,"
                glbSQL = glbSQL & " nrDependentes,"
                glbSQL = glbSQL & " cdPessoa,"
                glbSQL = glbSQL & " nrReciboRPA,"
                glbSQL = glbSQL & " nrContrato"


                ' Payees are added only after the payment insert succeeded.
                If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)) = 0 Then

                    ' Every supplier liquidated in the year with an idTipo 1 or 3 retention, and
                    ' not yet in EntidadeExternaOutros, becomes a payee. Location and identity
                    ' fields get the fixed values cdMunicipio 5200, cdPais 1, cdUF 32 and
                    ' SgEstadoIdentidade 'ES', plus category 13 and InConsideraSefip -1.
                    glbSQL = "INSERT INTO ENTIDADEEXTERNAOUTROS"
                    glbSQL = glbSQL & " ( "
                    glbSQL = glbSQL & "   cdAgenteNocivo,"
                    glbSQL = glbSQL & "   InConsideraSefip,"
                    glbSQL = glbSQL & "   NmOrgaoIdentidade,"
                    glbSQL = glbSQL & "   NrIdentidade,"
                    glbSQL = glbSQL & "   SgEstadoIdentidade,"
                    glbSQL = glbSQL & "   CdEntidade,"
                    glbSQL = glbSQL & "   dsEndereco,"
                    glbSQL = glbSQL & "   cdBairro,"
                    glbSQL = glbSQL & "   cdCep,"
                    glbSQL = glbSQL & "   NmEntidade,"
                    glbSQL = glbSQL & "   NaEntidade,"
                    glbSQL = glbSQL & "   tpInscricao,"
                    glbSQL = glbSQL & "   NrInscricao,"
                    glbSQL = glbSQL & "   DsComplemento,"
                    glbSQL = glbSQL & "   NrEndereco,"
                    glbSQL = glbSQL & "   NrFone,"
                    glbSQL = glbSQL & "   NrInscricaoEstadual,"
                    glbSQL = glbSQL & "   Email,"
                    glbSQL = glbSQL & "   NrFoneFax,"
                    glbSQL = glbSQL & "   CdMunicipio,"
                    glbSQL = glbSQL & "   cdPais,"
                    glbSQL = glbSQL & "   cdUF,"
                    glbSQL = glbSQL & "   CdLogradouro,"
                    glbSQL = glbSQL & "   NrSegmento,"
                    glbSQL = glbSQL & "   NrBancoContaCorrente,"
                    glbSQL = glbSQL & "   NrAgenciaContaCorrente,"
                    glbSQL = glbSQL & "   NrContaCorrente,"
                    glbSQL = glbSQL & "   nrCaixaPostal,"
                    glbSQL = glbSQL & "   nrCampo1,"
                    glbSQL = glbSQL & "   nrCampo2,"
                    glbSQL = glbSQL & "   cdCategoriaTrabalhador,"
                    glbSQL = glbSQL & "   inCooperativa,"
                    glbSQL = glbSQL & "   cdPessoa,"
                    glbSQL = glbSQL & "   inProdutorRural,"
                    glbSQL = glbSQL & "   cdRegistroTrab,"
                    glbSQL = glbSQL & "   NrDigContaCorrente)"
                    ' DISTINCT merges the repeated rows that a supplier's many retentions and ve
                    ' rows would otherwise produce; only rows equal in every selected column are
                    ' merged.
                    glbSQL = glbSQL & " select Distinct "
                    glbSQL = glbSQL & "0 as   cdAgenteNocivo,"
                    glbSQL = glbSQL & "-1 as   InConsideraSefip,"
                    glbSQL = glbSQL & "' ' as    NmOrgaoIdentidade,"
                    glbSQL = glbSQL & "' ' as   NrIdentidade,"
                    glbSQL = glbSQL & "'ES'  as  SgEstadoIdentidade,"
                    ' The supplier code becomes the payee's CdEntidade, the same key the payment
                    ' rows above use, which is what links each payment to its payee.
                    glbSQL = glbSQL & " e.cdFornecedor as cdEntidade, "
                    glbSQL = glbSQL & " left(ef.nmLogradouro,50) as dsEndereco, "
                    glbSQL = glbSQL & " 1 as cdBairro, "
                    glbSQL = glbSQL & " cdCep,"
                    glbSQL = glbSQL & " left(f.nmfornecedor,45) as NmEntidade,"
                    glbSQL = glbSQL & "' ' as    NaEntidade,"
                    ' Supplier type 1 is stored with tpInscricao 2 and every other type with 1.
                    glbSQL = glbSQL & " case when idTipoFornecedor = 1 then 2 else 1 end as tpInscricao, "
                    ' For type 1 the inscription is cdCI when positive and nrCGCCPF otherwise;
                    ' every other type uses nrCGCCPF.
                    glbSQL = glbSQL & " case when idTipoFornecedor = 1 then case when cdCI > 0 then cdCI else nrCGCCPF end else nrCGCCPF end as nrInscricao, "
                    glbSQL = glbSQL & "' ' as    DsComplemento,"
                    glbSQL = glbSQL & "0   NrEndereco,"
                    glbSQL = glbSQL & "' ' as   NrFone,"
                    ' For type 1, nrpis is cast to bigint before varchar so a float value is
                    ' written as whole digits rather than in exponent form; other types keep
                    ' nrInscricaoEstadual.
                    glbSQL = glbSQL & " case when idTipoFornecedor = 1 then cast(cast(nrpis as bigint) as varchar) else nrInscricaoEstadual end as nrInscricaoEstadual, "
                    glbSQL = glbSQL & "' ' as   Email,"
                    glbSQL = glbSQL & "' ' as   NrFoneFax,"
                    glbSQL = glbSQL & " 5200 as cdMunicipio, "
                    glbSQL = glbSQL & " 1 as cdPais,"
                    glbSQL = glbSQL & " 32 as cdUF, "
                    glbSQL = glbSQL & "0 as   CdLogradouro,"
                    glbSQL = glbSQL & "0 as   NrSegmento,"
                    glbSQL = glbSQL & "0 as   NrBancoContaCorrente,"
                    glbSQL = glbSQL & "0 as   NrAgenciaContaCorrente,"
                    glbSQL = glbSQL & "0 as   NrContaCorrente,"
                    glbSQL = glbSQL & "0 as   nrCaixaPostal,"
                    glbSQL = glbSQL & "cdGrupoCboCargo as   nrCampo1,"
                    glbSQL = glbSQL & "cdCboCargo as   nrCampo2,"
                    glbSQL = glbSQL & "13 as   cdCategoriaTrabalhador,"
                    glbSQL = glbSQL & "0 as   inCooperativa,"
                    glbSQL = glbSQL & "0 as   cdPessoa,"
                    glbSQL = glbSQL & "0 as   inProdutorRural,"
                    glbSQL = glbSQL & "0 as   cdRegistroTrab,"
                    glbSQL = glbSQL & "' ' as    NrDigContaCorrente"
                    glbSQL = glbSQL & " from "
                    glbSQL = glbSQL & CpeBD + ".dbo.retencaoempenho r, "
                    glbSQL = glbSQL & CpeBD + ".dbo.dataview_pparetencao cr, "
                    glbSQL = glbSQL & CpeBD + ".dbo.unidadegestora ug, "
                    glbSQL = glbSQL & CpeBD + ".dbo.empenho e, "
                    glbSQL = glbSQL & CpeBD + ".dbo.queryFornecedor f, "
                    glbSQL = glbSQL & CpcBD + ".dbo.localextra ef, "
                    ' valoresempenho contributes no selected column, so its join acts only as a
                    ' requirement that a matching row exists; the DISTINCT above removes the
                    ' duplicates it causes.
                    glbSQL = glbSQL & CpeBD + ".dbo.valoresempenho ve"
                    glbSQL = glbSQL & " Where cr.cdRetencao = r.cdRetencao"
                    glbSQL = glbSQL & " and ug.cdUnidadeGestora = cr.cdUnidadeGestora"
                    glbSQL = glbSQL & " and ug.idFormaContabilizacao = 1"
                    glbSQL = glbSQL & " and e.cdUnidadeGestora = r.cdUnidadeGestora"
                    glbSQL = glbSQL & " and e.dtAnoEmissao = r.dtAnoEmissao"
                    glbSQL = glbSQL & " and e.nrEmpenho = r.nrEmpenho"
                    glbSQL = glbSQL & " and e.cdFornecedor = f.cdFornecedor"
                    glbSQL = glbSQL & " and ef.cdFornecedor = f.cdFornecedor"
                    glbSQL = glbSQL & " and ef.cdUnidadeGestora = f.cdUnidadeGestora"
                    glbSQL = glbSQL & " and e.cdUnidadeGestora = ve.cdUnidadeGestora"
                    glbSQL = glbSQL & " AND f.cdUnidadeGestora = CASE WHEN ug.idFormaContabilizacao = 2 THEN ef.cdUnidadeGestora"
                    glbSQL = glbSQL & " ELSE (select cdUnidadeGestora from VeldaRio16_CPE2016.dbo.unidadegestora UGG Where idTipoInstituicao = 1 and UGG.cdUnidadeGestora < 9000) end"
                    glbSQL = glbSQL & " and e.dtAnoEmissao = ve.dtAnoEmissao"
                    glbSQL = glbSQL & " and e.nrEmpenho = ve.nrEmpenho"
                    glbSQL = glbSQL & " and r.cdUnidadeGestora = ve.cdUnidadeGestora"
                    glbSQL = glbSQL & " and r.dtAnoEmissao = ve.dtAnoEmissao"
                    glbSQL = glbSQL & " and r.nrEmpenho = ve.nrEmpenho"
                    ' Only ve rows with nrSequenciaSubempenho 0 take part in the join.
                    glbSQL = glbSQL & " and ve.nrSequenciaSubempenho = 0"
                    glbSQL = glbSQL & " and cr.idTipo in(1,3)"
                    glbSQL = glbSQL & " and year(dtLiquidacao) = " & PAnoExercicio
                    glbSQL = glbSQL & " and r.idempenho = 1"
                    ' NOT EXISTS sees the table as it was before this statement, so two differing
                    ' candidate rows for one supplier would both pass it, and the CdEntidade key
                    ' would then reject the whole insert.
                    glbSQL = glbSQL & " and not exists(Select cdEntidade from EntidadeExternaOutros where cdEntidade = e.cdFornecedor)"
                    ' The result is not checked, so a failed payee insert leaves the new payments
                    ' stored and this routine carries on as if it had succeeded.
                    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Monthly counterpart of subGeraEntidadeExternaIRRFCP: it deletes and rebuilds only payments
    ''' whose dtPagamento falls in PMesExercicio of PAnoExercicio, using the same two-branch query,
    ''' then adds missing payees. The payment steps take year and month from PAnoExercicio and
    ''' PMesExercicio, but the payee step takes them from PdtCompetencia, so a caller must pass a
    ''' competence date in that same month for both steps to cover one period.
    ''' </summary>
    Sub subGeraEntidadeExternaCP(PdtCompetencia, PPrefixo, PAnoExercicio, PMesExercicio)
        glbSQL = "Delete * from ENTIDADEEXTERNAPAGAMENTOOUTROS"
        glbSQL = glbSQL & " where year(dtPagamento) =" & PAnoExercicio
        glbSQL = glbSQL & "   and month(dtPagamento) =" & PMesExercicio
        ' Other months of the year are left untouched, so calling this month by month builds the
        ' year up, and repeating a month replaces only that month.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)) = 0 Then
            ' Year-specific database names are built the same way as in the yearly routine: prefix
            ' P and year Y give PCPC and PCPEY.
            Dim CpcBD As String = glbPrefixoSql + "CPC"
            Dim CpeBD As String = glbPrefixoSql + "CPE" & PAnoExercicio

            glbSQL = "INSERT INTO ENTIDADEEXTERNAPAGAMENTOOUTROS"
            glbSQL = glbSQL & " (cdEntidade,"
            glbSQL = glbSQL & " dtPagamento,"
            glbSQL = glbSQL & " vlDescontoContribuicao,"
            glbSQL = glbSQL & " vlBrutoINSS,"
            glbSQL = glbSQL & " vlAliquotaIRRF,"
            glbSQL = glbSQL & " vlAliquotaRat,"
            glbSQL = glbSQL & " vlBaseOutrasEmpresas,"
            glbSQL = glbSQL & " vlCofins,"
            glbSQL = glbSQL & " vlCSLL,"
            glbSQL = glbSQL & " vlDescRat,"
            glbSQL = glbSQL & " vlFrete,"
            glbSQL = glbSQL & " vlIRPJ,"
            glbSQL = glbSQL & " vlISS,"
            glbSQL = glbSQL & " vlLiqCalculo,"
            glbSQL = glbSQL & " vlMateriais,"
            glbSQL = glbSQL & " vlPIS,"
            glbSQL = glbSQL & " vlBruto,"
            glbSQL = glbSQL & " vlINSSEmpresa,"
            glbSQL = glbSQL & " vlIRRF,"
            glbSQL = glbSQL & " vlLiquido,"
            glbSQL = glbSQL & " vlPensao,"
            glbSQL = glbSQL & " vlAdiantamento,"
            glbSQL = glbSQL & " vlINSSIndividual,"
            glbSQL = glbSQL & " vlOutrasDeducoes,"
            glbSQL = glbSQL & " vlBaseIRRF,"
            glbSQL = glbSQL & " vlOutrasEntidades,"
            glbSQL = glbSQL & " vlBrutoIRRF,"
            glbSQL = glbSQL & " vlDedDespesaMatlINSS,"
            glbSQL = glbSQL & " VlTxExpediente,"
            glbSQL = glbSQL & " sqPagamento,"
            glbSQL = glbSQL & " dsServico,"
            glbSQL = glbSQL & " cdFilialPagamento,"
            glbSQL = glbSQL & " cdLocal,"
            glbSQL = glbSQL & " cdFormaPagamento,"
            glbSQL = glbSQL & " nrDependentes,"
            glbSQL = glbSQL & " cdPessoa,"
            glbSQL = glbSQL & " nrReciboRPA,"
            glbSQL = glbSQL & " nrContrato)"
            glbSQL = glbSQL & " SELECT cdEntidade, dtPagamento, SUM(vlDescontoContribuicao) as vlDescontoContribuicao, SUM(vlBrutoINSS) as vlBrutoINSS,"
            glbSQL = glbSQL & " SUM(vlAliquotaIRRF) as vlAliquotaIRRF,"
            glbSQL = glbSQL & " SUM(vlAliquotaRat) as vlAliquotaRat,"
            glbSQL = glbSQL & " SUM(vlBaseOutrasEmpresas) as vlBaseOutrasEmpresas,"
            glbSQL = glbSQL & " SUM(vlCofins) as vlCofins,"
            glbSQL = glbSQL & " SUM(vlCSLL) as vlCSLL,"
            glbSQL = glbSQL & " SUM(vlDescRat) as vlDescRat,"
            glbSQL = glbSQL & " SUM(vlFrete) as vlFrete,"
            glbSQL = glbSQL & " SUM(vlIRPJ) as vlIRPJ,"
            glbSQL = glbSQL & " SUM(vlISS) as vlISS,"
            glbSQL = glbSQL & " SUM(vlLiqCalculo) as vlLiqCalculo,"
            glbSQL = glbSQL & " SUM(vlMateriais) as vlMateriais,"
            glbSQL = glbSQL & " SUM(vlPIS) as vlPIS,"
            glbSQL = glbSQL & " SUM(vlBruto) as vlBruto,"
            glbSQL = glbSQL & " SUM(vlINSSEmpresa) as vlINSSEmpresa,"
            glbSQL = glbSQL & " SUM(vlIRRF) as vlIRRF,"
            glbSQL = glbSQL & " SUM(vlLiquido) as vlLiquido,"
            glbSQL = glbSQL & " SUM(vlPensao) as vlPensao,"
            glbSQL = glbSQL & " SUM(vlAdiantamento) as vlAdiantamento,"
            glbSQL = glbSQL & " SUM(vlINSSIndividual) as vlINSSIndividual,"
            glbSQL = glbSQL & " SUM(vlOutrasDeducoes) as vlOutrasDeducoes,"
            glbSQL = glbSQL & " SUM(vlBaseIRRF) as vlBaseIRRF,"
            glbSQL = glbSQL & " SUM(vlOutrasEntidades) as vlOutrasEntidades,"
            glbSQL = glbSQL & " SUM(vlBrutoIRRF) as vlBrutoIRRF,"
            glbSQL = glbSQL & " SUM(vlDedDespesaMatlINSS) as vlDedDespesaMatlINSS,"
            glbSQL = glbSQL & " SUM(VlTxExpediente) as VlTxExpediente,"
            glbSQL = glbSQL & " sqPagamento,"
            glbSQL = glbSQL & " dsServico,"
            glbSQL = glbSQL & " cdFilialPagamento,"
            glbSQL = glbSQL & " cdLocal,"
            glbSQL = glbSQL & " cdFormaPagamento,"
            glbSQL = glbSQL & " nrDependentes,"
            glbSQL = glbSQL & " cdPessoa,"
            glbSQL = glbSQL & " nrReciboRPA,"
            glbSQL = glbSQL & " nrContrato"
            ' The union below is summed and grouped exactly as in the yearly routine, so one row
            ' results per entity, date and payment form within the month.
            glbSQL = glbSQL & " FROM ("
            ' First branch: idTipo 1 retentions, now limited to liquidations in the given month.
            glbSQL = glbSQL & " Select ed.cdFornecedor as cdEntidade,"
            glbSQL = glbSQL & " r.dtLiquidacao as dtPagamento,"
            glbSQL = glbSQL & " cast(vlRetencao as float) as vlDescontoContribuicao,"
            glbSQL = glbSQL & " cast(vlMovimento as float) as vlBrutoINSS,"
            glbSQL = glbSQL & " 0 as vlAliquotaIRRF,"
            glbSQL = glbSQL & " 0 as vlAliquotaRat,"
            glbSQL = glbSQL & " 0 as vlBaseOutrasEmpresas,"
            glbSQL = glbSQL & " 0 as vlCofins,"
            glbSQL = glbSQL & " 0 as vlCSLL,"
            glbSQL = glbSQL & " 0 as vlDescRat,"
            glbSQL = glbSQL & " 0 as vlFrete,"
            glbSQL = glbSQL & " 0 as vlIRPJ,"
            glbSQL = glbSQL & " 0 as vlISS,"
            glbSQL = glbSQL & " 0 as vlLiqCalculo,"
            glbSQL = glbSQL & " 0 as vlMateriais,"
            glbSQL = glbSQL & " 0 as vlPIS,"
            glbSQL = glbSQL & " 0 as vlBruto,"
            glbSQL = glbSQL & " 0 as vlINSSEmpresa,"
            glbSQL = glbSQL & " 0 as vlIRRF,"
            glbSQL = glbSQL & " 0 as vlLiquido,"
            glbSQL = glbSQL & " 0 as vlPensao,"
            glbSQL = glbSQL & " 0 as vlAdiantamento,"
            glbSQL = glbSQL & " 0 as vlINSSIndividual,"
            glbSQL = glbSQL & " 0 as vlOutrasDeducoes,"
            glbSQL = glbSQL & " 0 as vlBaseIRRF,"
            glbSQL = glbSQL & " 0 as vlOutrasEntidades,"
            glbSQL = glbSQL & " 0 as vlBrutoIRRF,"
            glbSQL = glbSQL & " 0 as vlDedDespesaMatlINSS,"
            glbSQL = glbSQL & " 0 as VlTxExpediente,"
            glbSQL = glbSQL & " 0 as sqPagamento,"
            glbSQL = glbSQL & " ' ' as dsServico,"
            glbSQL = glbSQL & " 1 as cdFilialPagamento,"
            glbSQL = glbSQL & " 1 as cdLocal,"
            glbSQL = glbSQL & " case when f.idTipoFornecedor = 1 then 1 else 2 end as cdFormaPagamento, "
            glbSQL = glbSQL & " 0 as nrDependentes,"
            glbSQL = glbSQL & " 0 as cdPessoa,"
            glbSQL = glbSQL & " 0 as nrReciboRPA,"
            glbSQL = glbSQL & " 0 as nrContrato"
            glbSQL = glbSQL & " from "
            glbSQL = glbSQL & CpeBD + ".dbo.retencaoempenho r, "
            glbSQL = glbSQL & CpeBD + ".dbo.dataview_pparetencao cr, "
            glbSQL = glbSQL & CpeBD + ".dbo.unidadegestora ug,"
            glbSQL = glbSQL & " (SELECT e.cdUnidadeGestora, e.dtAnoEmissao, e.nrEmpenho, e.cdFornecedor, d.cdNaturezaDespesa, e.cdCategoriaRestos"
            glbSQL = glbSQL & " FROM "
            glbSQL = glbSQL & CpeBD + ".dbo.empenho e "
            glbSQL = glbSQL & " LEFT JOIN " & CpeBD + ".dbo.dataview_despesa d"
            glbSQL = glbSQL & " ON e.cdDespesa = d.cdDespesa and e.cdUnidadeGestora = d.cdUnidadeGestora) ed, "
            glbSQL = glbSQL & CpeBD + ".dbo.queryFornecedor f, "
            glbSQL = glbSQL & CpcBD + ".dbo.localextra ef, "
            glbSQL = glbSQL & CpeBD + ".dbo.movimento m"
            glbSQL = glbSQL & " Where cr.cdRetencao = r.cdRetencao"
            glbSQL = glbSQL & " And ug.cdUnidadeGestora = cr.cdUnidadeGestora"
            glbSQL = glbSQL & " and ug.idFormaContabilizacao = 1"
            glbSQL = glbSQL & " and ed.cdUnidadeGestora = r.cdUnidadeGestora"
            glbSQL = glbSQL & " and ed.dtAnoEmissao = r.dtAnoEmissao"
            glbSQL = glbSQL & " and ed.nrEmpenho = r.nrEmpenho"
            glbSQL = glbSQL & " and ed.cdFornecedor = f.cdFornecedor"
            glbSQL = glbSQL & " and ef.cdFornecedor = f.cdFornecedor"
            glbSQL = glbSQL & " and ef.cdUnidadeGestora = f.cdUnidadeGestora"
            glbSQL = glbSQL & " and ed.cdUnidadeGestora = m.cdUnidadeGestora"
            ' No CASE condition on f.cdUnidadeGestora appears in this branch, so f rows of every
            ' unit that match ed and ef are joined.
            glbSQL = glbSQL & " and ed.dtAnoEmissao = m.dtAnoEmissao"
            glbSQL = glbSQL & " and ed.nrEmpenho = m.nrEmpenho"
            glbSQL = glbSQL & " and cr.idTipo = 1"
            glbSQL = glbSQL & " and m.cdUnidadeGestora = r.cdUnidadeGestora"
            glbSQL = glbSQL & " and m.nrSequencia = r.nrSequenciaLiquidacao"
            glbSQL = glbSQL & " and m.inMovimentoRestos = 0"
            glbSQL = glbSQL & " and ( (ed.dtAnoEmissao = " & PAnoExercicio & " AND not ed.cdNaturezaDespesa like '3.1%')"
            glbSQL = glbSQL & " OR (ed.dtAnoEmissao < " & PAnoExercicio & " AND not ed.cdCategoriaRestos like '31%') )"
            glbSQL = glbSQL & " and f.idTipoFornecedor <> 3"
            glbSQL = glbSQL & " and year(dtLiquidacao) = " & PAnoExercicio
            ' PMesExercicio is concatenated bare, so 3 gives "month(dtLiquidacao) = 3"; it must be
            ' a plain month number.
            glbSQL = glbSQL & " and month(dtLiquidacao) = " & PMesExercicio
            glbSQL = glbSQL & " and r.idempenho = 1"
            glbSQL = glbSQL & " Union ALL"
            ' Second branch: IRRF totals per supplier, date and form, built as in the yearly
            ' routine from liquidations that had an idTipo 3 retention.
            glbSQL = glbSQL & " select cdFornecedor as cdEntidade, dtLiquidacao as dtPagamento, "
            glbSQL = glbSQL & " 0 as vlDescontoContribuicao,"
            glbSQL = glbSQL & " 0 as vlBrutoINSS,"
            glbSQL = glbSQL & " 0 as vlAliquotaIRRF,"
            glbSQL = glbSQL & " 0 as vlAliquotaRat,"
            glbSQL = glbSQL & " 0 as vlBaseOutrasEmpresas,"
            glbSQL = glbSQL & " 0 as vlCofins,"
            glbSQL = glbSQL & " 0 as vlCSLL,"
            glbSQL = glbSQL & " 0 as vlDescRat,"
            glbSQL = glbSQL & " 0 as vlFrete,"
            glbSQL = glbSQL & " 0 as vlIRPJ,"
            glbSQL = glbSQL & " 0 as vlISS,"
            glbSQL = glbSQL & " 0 as vlLiqCalculo,"
            glbSQL = glbSQL & " 0 as vlMateriais,"
            glbSQL = glbSQL & " 0 as vlPIS,"
            glbSQL = glbSQL & " 0 as vlBruto,"
            glbSQL = glbSQL & " 0 as vlINSSEmpresa,"
            glbSQL = glbSQL & " SUM(vlIRRF) as vlIRRF,"
            glbSQL = glbSQL & " 0 as vlLiquido,"
            glbSQL = glbSQL & " 0 as vlPensao,"
            glbSQL = glbSQL & " 0 as vlAdiantamento,"
            glbSQL = glbSQL & " 0 as vlINSSIndividual,"
            glbSQL = glbSQL & " SUM(vlOutrasDeducoes) as vlOutrasDeducoes,"
            glbSQL = glbSQL & " 0 as vlBaseIRRF,"
            glbSQL = glbSQL & " 0 as vlOutrasEntidades,"
            glbSQL = glbSQL & " SUM(vlMovimento) as vlBrutoIRRF,"
            glbSQL = glbSQL & " 0 as vlDedDespesaMatlINSS,"
            glbSQL = glbSQL & " 0 as VlTxExpediente,"
            glbSQL = glbSQL & " 0 as sqPagamento,"
            glbSQL = glbSQL & " ' ' as dsServico,"
            glbSQL = glbSQL & " 1 as cdFilialPagamento,"
            glbSQL = glbSQL & " 1 as cdLocal,"
            glbSQL = glbSQL & " cdFormaPagamento,"
            glbSQL = glbSQL & " 0 as nrDependentes,"
            glbSQL = glbSQL & " 0 as cdPessoa,"
            glbSQL = glbSQL & " 0 as nrReciboRPA,"
            glbSQL = glbSQL & " 0 as nrContrato"
            glbSQL = glbSQL & " FROM ("
            ' YY again keeps each liquidation's amount once by grouping on liquidation and
            ' vlMovimento, splitting retentions into idTipo 3 and the rest.
            glbSQL = glbSQL & " select case when f.idTipoFornecedor = 1 then 1 else 2 end as cdFormaPagamento, ed.cdFornecedor, r.nrSequenciaLiquidacao, r.dtLiquidacao, m.vlMovimento, SUM(case when cr.idTipo = 3 then r.vlRetencao else 0 end) as vlIRRF, SUM(case when cr.idTipo <> 3 then r.vlRetencao else 0 end) as vlOutrasDeducoes"
            glbSQL = glbSQL & " from "
            glbSQL = glbSQL & CpeBD + ".dbo.retencaoempenho r, "
            glbSQL = glbSQL & CpeBD + ".dbo.dataview_pparetencao cr, "
            glbSQL = glbSQL & CpeBD + ".dbo.unidadegestora ug,"
            glbSQL = glbSQL & " (SELECT e.cdUnidadeGestora, e.dtAnoEmissao, e.nrEmpenho, e.cdFornecedor, d.cdNaturezaDespesa, e.cdCategoriaRestos"
            glbSQL = glbSQL & " FROM "
            glbSQL = glbSQL & CpeBD + ".dbo.empenho e "
            glbSQL = glbSQL & " LEFT JOIN "
            glbSQL = glbSQL & CpeBD + ".dbo.dataview_despesa d"
            glbSQL = glbSQL & " ON e.cdDespesa = d.cdDespesa and e.cdUnidadeGestora = d.cdUnidadeGestora) ed, "
            glbSQL = glbSQL & CpeBD + ".dbo.queryFornecedor f, "
            glbSQL = glbSQL & CpcBD + ".dbo.localextra ef, "
            glbSQL = glbSQL & CpeBD + ".dbo.movimento m"
            glbSQL = glbSQL & " Where cr.cdRetencao = r.cdRetencao"
            glbSQL = glbSQL & " and ug.cdUnidadeGestora = cr.cdUnidadeGestora"
            glbSQL = glbSQL & " and ug.idFormaContabilizacao = 1"
            glbSQL = glbSQL & " and ed.cdUnidadeGestora = r.cdUnidadeGestora"
            glbSQL = glbSQL & " and ed.dtAnoEmissao = r.dtAnoEmissao"
            glbSQL = glbSQL & " and ed.nrEmpenho = r.nrEmpenho"
            glbSQL = glbSQL & " and ed.cdFornecedor = f.cdFornecedor"
            glbSQL = glbSQL & " and ef.cdFornecedor = f.cdFornecedor"
            glbSQL = glbSQL & " and ef.cdUnidadeGestora = f.cdUnidadeGestora"
            glbSQL = glbSQL & " and ed.cdUnidadeGestora = m.cdUnidadeGestora"
            glbSQL = glbSQL & " and ed.dtAnoEmissao = m.dtAnoEmissao"
            glbSQL = glbSQL & " and ed.nrEmpenho = m.nrEmpenho"
            glbSQL = glbSQL & " and m.cdUnidadeGestora = r.cdUnidadeGestora"
            glbSQL = glbSQL & " and m.nrSequencia = r.nrSequenciaLiquidacao"
            glbSQL = glbSQL & " and m.inMovimentoRestos = 0"
            glbSQL = glbSQL & " and ( (ed.dtAnoEmissao = " & PAnoExercicio & " AND not ed.cdNaturezaDespesa like '3.1%')"
            glbSQL = glbSQL & " or (ed.dtAnoEmissao < " & PAnoExercicio & " AND not ed.cdCategoriaRestos like '31%') )"
            ' idTipo 1 retentions stay in the first branch, and type 3 suppliers are excluded as
            ' before.
            glbSQL = glbSQL & " and cr.idTipo <> 1 and f.idTipoFornecedor <> 3"
            glbSQL = glbSQL & " and year(dtLiquidacao) = " & PAnoExercicio
            glbSQL = glbSQL & " and month(dtLiquidacao) = " & PMesExercicio
            glbSQL = glbSQL & " and r.idempenho = 1"
            glbSQL = glbSQL & " GROUP BY f.idTipoFornecedor, ed.cdFornecedor, r.nrSequenciaLiquidacao, r.dtLiquidacao, m.vlMovimento"
            ' Liquidations with no IRRF are discarded, so they add nothing to vlBrutoIRRF or
            ' vlOutrasDeducoes.
            glbSQL = glbSQL & " HAVING SUM(case when cr.idTipo = 3 then r.vlRetencao else 0 end) > 0 ) YY"
            glbSQL = glbSQL & " GROUP BY cdFornecedor, dtLiquidacao, cdFormaPagamento"
            glbSQL = glbSQL & " ) XX"
            glbSQL = glbSQL & " GROUP BY cdEntidade, dtPagamento,"
            glbSQL = glbSQL & " sqPagamento,"
            glbSQL = glbSQL & " dsServico,"
            glbSQL = glbSQL & " cdFilialPagamento,"
            glbSQL = glbSQL & " cdLocal,"
            glbSQL = glbSQL & " cdFormaPagamento,"
            glbSQL = glbSQL & " nrDependentes,"
            glbSQL = glbSQL & " cdPessoa,"
            glbSQL = glbSQL & " nrReciboRPA,"
            glbSQL = glbSQL & " nrContrato"

            ' Payees are added only after the month's payment insert succeeded.
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)) = 0 Then
                glbSQL = "INSERT INTO ENTIDADEEXTERNAOUTROS"
                glbSQL = glbSQL & " ( "
                glbSQL = glbSQL & "   cdAgenteNocivo,"
                glbSQL = glbSQL & "   InConsideraSefip,"
                glbSQL = glbSQL & "   NmOrgaoIdentidade,"
                glbSQL = glbSQL & "   NrIdentidade,"
                glbSQL = glbSQL & "   SgEstadoIdentidade,"
                glbSQL = glbSQL & "   CdEntidade,"
                glbSQL = glbSQL & "   dsEndereco,"
                glbSQL = glbSQL & "   cdBairro,"
                glbSQL = glbSQL & "   cdCep,"
                glbSQL = glbSQL & "   NmEntidade,"
                glbSQL = glbSQL & "   NaEntidade,"
                glbSQL = glbSQL & "   tpInscricao,"
                glbSQL = glbSQL & "   NrInscricao,"
                glbSQL = glbSQL & "   DsComplemento,"
                glbSQL = glbSQL & "   NrEndereco,"
                glbSQL = glbSQL & "   NrFone,"
                glbSQL = glbSQL & "   NrInscricaoEstadual,"
                glbSQL = glbSQL & "   Email,"
                glbSQL = glbSQL & "   NrFoneFax,"
                glbSQL = glbSQL & "   CdMunicipio,"
                glbSQL = glbSQL & "   cdPais,"
                glbSQL = glbSQL & "   cdUF,"
                glbSQL = glbSQL & "   CdLogradouro,"
                glbSQL = glbSQL & "   NrSegmento,"
                glbSQL = glbSQL & "   NrBancoContaCorrente,"
                glbSQL = glbSQL & "   NrAgenciaContaCorrente,"
                glbSQL = glbSQL & "   NrContaCorrente,"
                glbSQL = glbSQL & "   nrCaixaPostal,"
                glbSQL = glbSQL & "   nrCampo1,"
                glbSQL = glbSQL & "   nrCampo2,"
                glbSQL = glbSQL & "   cdCategoriaTrabalhador,"
                glbSQL = glbSQL & "   inCooperativa,"
                glbSQL = glbSQL & "   cdPessoa,"
                glbSQL = glbSQL & "   inProdutorRural,"
                glbSQL = glbSQL & "   cdRegistroTrab,"
                glbSQL = glbSQL & "   NrDigContaCorrente)"
                ' Same payee mapping and fixed values as in the yearly routine, with the same
                ' not-exists guard and single-statement insert.
                glbSQL = glbSQL & " select Distinct "
                glbSQL = glbSQL & "0 as   cdAgenteNocivo,"
                glbSQL = glbSQL & "-1 as   InConsideraSefip,"
                glbSQL = glbSQL & "' ' as    NmOrgaoIdentidade,"
                glbSQL = glbSQL & "' ' as   NrIdentidade,"
                glbSQL = glbSQL & "'ES'  as  SgEstadoIdentidade,"
                glbSQL = glbSQL & " e.cdFornecedor as cdEntidade, "
                glbSQL = glbSQL & " left(ef.nmLogradouro,50) as dsEndereco, "
                glbSQL = glbSQL & " 1 as cdBairro, "
                glbSQL = glbSQL & " cdCep,"
                glbSQL = glbSQL & " left(f.nmfornecedor,45) as NmEntidade,"
                glbSQL = glbSQL & "' ' as    NaEntidade,"
                glbSQL = glbSQL & " case when idTipoFornecedor = 1 then 2 else 1 end as tpInscricao, "
                glbSQL = glbSQL & " case when idTipoFornecedor = 1 then case when cdCI > 0 then cdCI else nrCGCCPF end else nrCGCCPF end as nrInscricao, "
                glbSQL = glbSQL & "' ' as    DsComplemento,"
                glbSQL = glbSQL & "0   NrEndereco,"
                glbSQL = glbSQL & "' ' as   NrFone,"
                glbSQL = glbSQL & " case when idTipoFornecedor = 1 then cast(cast(nrpis as bigint) as varchar) else nrInscricaoEstadual end as nrInscricaoEstadual, "
                glbSQL = glbSQL & "' ' as   Email,"
                glbSQL = glbSQL & "' ' as   NrFoneFax,"
                glbSQL = glbSQL & " 5200 as cdMunicipio, "
                glbSQL = glbSQL & " 1 as cdPais,"
                glbSQL = glbSQL & " 32 as cdUF, "
                glbSQL = glbSQL & "0 as   CdLogradouro,"
                glbSQL = glbSQL & "0 as   NrSegmento,"
                glbSQL = glbSQL & "0 as   NrBancoContaCorrente,"
                glbSQL = glbSQL & "0 as   NrAgenciaContaCorrente,"
                glbSQL = glbSQL & "0 as   NrContaCorrente,"
                glbSQL = glbSQL & "0 as   nrCaixaPostal,"
                glbSQL = glbSQL & "cdGrupoCboCargo as   nrCampo1,"
                glbSQL = glbSQL & "cdCboCargo as   nrCampo2,"
                glbSQL = glbSQL & "13 as   cdCategoriaTrabalhador,"
                glbSQL = glbSQL & "0 as   inCooperativa,"
                glbSQL = glbSQL & "0 as   cdPessoa,"
                glbSQL = glbSQL & "0 as   inProdutorRural,"
                glbSQL = glbSQL & "0 as   cdRegistroTrab,"
                glbSQL = glbSQL & "' ' as    NrDigContaCorrente"
                glbSQL = glbSQL & " from "
                glbSQL = glbSQL & CpeBD + ".dbo.retencaoempenho r, "
                glbSQL = glbSQL & CpeBD + ".dbo.dataview_pparetencao cr, "
                glbSQL = glbSQL & CpeBD + ".dbo.unidadegestora ug, "
                glbSQL = glbSQL & CpeBD + ".dbo.empenho e, "
                glbSQL = glbSQL & CpeBD + ".dbo.queryFornecedor f, "
                glbSQL = glbSQL & CpcBD + ".dbo.localextra ef, "
                glbSQL = glbSQL & CpeBD + ".dbo.valoresempenho ve"
                glbSQL = glbSQL & " Where cr.cdRetencao = r.cdRetencao"
                glbSQL = glbSQL & " and ug.cdUnidadeGestora = cr.cdUnidadeGestora"
                glbSQL = glbSQL & " and ug.idFormaContabilizacao = 1"
                glbSQL = glbSQL & " and e.cdUnidadeGestora = r.cdUnidadeGestora"
                glbSQL = glbSQL & " and e.dtAnoEmissao = r.dtAnoEmissao"
                glbSQL = glbSQL & " and e.nrEmpenho = r.nrEmpenho"
                glbSQL = glbSQL & " and e.cdFornecedor = f.cdFornecedor"
                glbSQL = glbSQL & " and ef.cdFornecedor = f.cdFornecedor"
                glbSQL = glbSQL & " and ef.cdUnidadeGestora = f.cdUnidadeGestora"
                glbSQL = glbSQL & " and e.cdUnidadeGestora = ve.cdUnidadeGestora"
                glbSQL = glbSQL & " and e.dtAnoEmissao = ve.dtAnoEmissao"
                glbSQL = glbSQL & " and e.nrEmpenho = ve.nrEmpenho"
                glbSQL = glbSQL & " and r.cdUnidadeGestora = ve.cdUnidadeGestora"
                glbSQL = glbSQL & " and r.dtAnoEmissao = ve.dtAnoEmissao"
                glbSQL = glbSQL & " and r.nrEmpenho = ve.nrEmpenho"
                glbSQL = glbSQL & " and ve.nrSequenciaSubempenho = 0"
                glbSQL = glbSQL & " and cr.idTipo in(1,3)"
                ' Year and month here come from PdtCompetencia, not from PAnoExercicio and
                ' PMesExercicio, so the payee step follows whatever date the caller passed.
                glbSQL = glbSQL & " and year(dtLiquidacao) = " & Year(PdtCompetencia)
                glbSQL = glbSQL & " and month(dtLiquidacao) = " & Month(PdtCompetencia)
                glbSQL = glbSQL & " and r.idempenho = 1"
                ' The guard sees the table before this statement runs, so suppliers already
                ' stored, including those added by earlier months, are skipped.
                glbSQL = glbSQL & " and not exists(Select cdEntidade from EntidadeExternaOutros where cdEntidade = e.cdFornecedor)"
                supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Inserts grouped payments and then payees for the month of PdtCompetencia, reading two CPE
    ''' databases whose names are written into the statement text rather than built from
    ''' glbPrefixoSql. It does not delete existing rows first. The first branch filters on year and
    ''' month and the IRRF branch on year only, and the emission-year limits are literals too, so
    ''' only PdtCompetencia changes between calls.
    ''' </summary>
    Sub subGeraEntidadeExternaCPOrig(PdtCompetencia)

        ' The column list, outer sums and grouping match the other generators, so the stored rows
        ' have the same shape.
        glbSQL = "INSERT INTO ENTIDADEEXTERNAPAGAMENTOOUTROS"
        glbSQL = glbSQL & " (cdEntidade,"
        glbSQL = glbSQL & " dtPagamento,"
        glbSQL = glbSQL & " vlDescontoContribuicao,"
        glbSQL = glbSQL & " vlBrutoINSS,"
        glbSQL = glbSQL & " vlAliquotaIRRF,"
        glbSQL = glbSQL & " vlAliquotaRat,"
        glbSQL = glbSQL & " vlBaseOutrasEmpresas,"
        glbSQL = glbSQL & " vlCofins,"
        glbSQL = glbSQL & " vlCSLL,"
        glbSQL = glbSQL & " vlDescRat,"
        glbSQL = glbSQL & " vlFrete,"
        glbSQL = glbSQL & " vlIRPJ,"
        glbSQL = glbSQL & " vlISS,"
        glbSQL = glbSQL & " vlLiqCalculo,"
        glbSQL = glbSQL & " vlMateriais,"
        glbSQL = glbSQL & " vlPIS,"
        glbSQL = glbSQL & " vlBruto,"
        glbSQL = glbSQL & " vlINSSEmpresa,"
        glbSQL = glbSQL & " vlIRRF,"
        glbSQL = glbSQL & " vlLiquido,"
        glbSQL = glbSQL & " vlPensao,"
        glbSQL = glbSQL & " vlAdiantamento,"
        glbSQL = glbSQL & " vlINSSIndividual,"
        glbSQL = glbSQL & " vlOutrasDeducoes,"
        glbSQL = glbSQL & " vlBaseIRRF,"
        glbSQL = glbSQL & " vlOutrasEntidades,"
        glbSQL = glbSQL & " vlBrutoIRRF,"
        glbSQL = glbSQL & " vlDedDespesaMatlINSS,"
        glbSQL = glbSQL & " VlTxExpediente,"
        glbSQL = glbSQL & " sqPagamento,"
        glbSQL = glbSQL & " dsServico,"
        glbSQL = glbSQL & " cdFilialPagamento,"
        glbSQL = glbSQL & " cdLocal,"
        glbSQL = glbSQL & " cdFormaPagamento,"
        glbSQL = glbSQL & " nrDependentes,"
        glbSQL = glbSQL & " cdPessoa,"
        glbSQL = glbSQL & " nrReciboRPA,"
        glbSQL = glbSQL & " nrContrato)"
        glbSQL = glbSQL & " SELECT cdEntidade, dtPagamento, SUM(vlDescontoContribuicao) as vlDescontoContribuicao, SUM(vlBrutoINSS) as vlBrutoINSS,"
        glbSQL = glbSQL & " SUM(vlAliquotaIRRF) as vlAliquotaIRRF,"
        glbSQL = glbSQL & " SUM(vlAliquotaRat) as vlAliquotaRat,"
        glbSQL = glbSQL & " SUM(vlBaseOutrasEmpresas) as vlBaseOutrasEmpresas,"
        glbSQL = glbSQL & " SUM(vlCofins) as vlCofins,"
        glbSQL = glbSQL & " SUM(vlCSLL) as vlCSLL,"
        glbSQL = glbSQL & " SUM(vlDescRat) as vlDescRat,"
        glbSQL = glbSQL & " SUM(vlFrete) as vlFrete,"
        glbSQL = glbSQL & " SUM(vlIRPJ) as vlIRPJ,"
        glbSQL = glbSQL & " SUM(vlISS) as vlISS,"
        glbSQL = glbSQL & " SUM(vlLiqCalculo) as vlLiqCalculo,"
        glbSQL = glbSQL & " SUM(vlMateriais) as vlMateriais,"
        glbSQL = glbSQL & " SUM(vlPIS) as vlPIS,"
        glbSQL = glbSQL & " SUM(vlBruto) as vlBruto,"
        glbSQL = glbSQL & " SUM(vlINSSEmpresa) as vlINSSEmpresa,"
        glbSQL = glbSQL & " SUM(vlIRRF) as vlIRRF,"
        glbSQL = glbSQL & " SUM(vlLiquido) as vlLiquido,"
        glbSQL = glbSQL & " SUM(vlPensao) as vlPensao,"
        glbSQL = glbSQL & " SUM(vlAdiantamento) as vlAdiantamento,"
        glbSQL = glbSQL & " SUM(vlINSSIndividual) as vlINSSIndividual,"
        glbSQL = glbSQL & " SUM(vlOutrasDeducoes) as vlOutrasDeducoes,"
        glbSQL = glbSQL & " SUM(vlBaseIRRF) as vlBaseIRRF,"
        glbSQL = glbSQL & " SUM(vlOutrasEntidades) as vlOutrasEntidades,"
        glbSQL = glbSQL & " SUM(vlBrutoIRRF) as vlBrutoIRRF,"
        glbSQL = glbSQL & " SUM(vlDedDespesaMatlINSS) as vlDedDespesaMatlINSS,"
        glbSQL = glbSQL & " SUM(VlTxExpediente) as VlTxExpediente,"
        glbSQL = glbSQL & " sqPagamento,"
        glbSQL = glbSQL & " dsServico,"
        glbSQL = glbSQL & " cdFilialPagamento,"
        glbSQL = glbSQL & " cdLocal,"
        glbSQL = glbSQL & " cdFormaPagamento,"
        glbSQL = glbSQL & " nrDependentes,"
        glbSQL = glbSQL & " cdPessoa,"
        glbSQL = glbSQL & " nrReciboRPA,"
        glbSQL = glbSQL & " nrContrato"
        glbSQL = glbSQL & " FROM ("
        glbSQL = glbSQL & " Select ed.cdFornecedor as cdEntidade,"
        glbSQL = glbSQL & " r.dtLiquidacao as dtPagamento,"
        glbSQL = glbSQL & " cast(vlRetencao as float) as vlDescontoContribuicao,"
        glbSQL = glbSQL & " cast(vlMovimento as float) as vlBrutoINSS,"
        glbSQL = glbSQL & " 0 as vlAliquotaIRRF,"
        glbSQL = glbSQL & " 0 as vlAliquotaRat,"
        glbSQL = glbSQL & " 0 as vlBaseOutrasEmpresas,"
        glbSQL = glbSQL & " 0 as vlCofins,"
        glbSQL = glbSQL & " 0 as vlCSLL,"
        glbSQL = glbSQL & " 0 as vlDescRat,"
        glbSQL = glbSQL & " 0 as vlFrete,"
        glbSQL = glbSQL & " 0 as vlIRPJ,"
        glbSQL = glbSQL & " 0 as vlISS,"
        glbSQL = glbSQL & " 0 as vlLiqCalculo,"
        glbSQL = glbSQL & " 0 as vlMateriais,"
        glbSQL = glbSQL & " 0 as vlPIS,"
        glbSQL = glbSQL & " 0 as vlBruto,"
        glbSQL = glbSQL & " 0 as vlINSSEmpresa,"
        glbSQL = glbSQL & " 0 as vlIRRF,"
        glbSQL = glbSQL & " 0 as vlLiquido,"
        glbSQL = glbSQL & " 0 as vlPensao,"
        glbSQL = glbSQL & " 0 as vlAdiantamento,"
        glbSQL = glbSQL & " 0 as vlINSSIndividual,"
        glbSQL = glbSQL & " 0 as vlOutrasDeducoes,"
        glbSQL = glbSQL & " 0 as vlBaseIRRF,"
        glbSQL = glbSQL & " 0 as vlOutrasEntidades,"
        glbSQL = glbSQL & " 0 as vlBrutoIRRF,"
        glbSQL = glbSQL & " 0 as vlDedDespesaMatlINSS,"
        glbSQL = glbSQL & " 0 as VlTxExpediente,"
        glbSQL = glbSQL & " 0 as sqPagamento,"
        glbSQL = glbSQL & " ' ' as dsServico,"
        glbSQL = glbSQL & " 1 as cdFilialPagamento,"
        glbSQL = glbSQL & " 1 as cdLocal,"
        glbSQL = glbSQL & " case when f.idTipoFornecedor = 1 then 1 else 2 end as cdFormaPagamento, "
        glbSQL = glbSQL & " 0 as nrDependentes,"
        glbSQL = glbSQL & " 0 as cdPessoa,"
        glbSQL = glbSQL & " 0 as nrReciboRPA,"
        glbSQL = glbSQL & " 0 as nrContrato"
        ' The database names are literal, so this branch reads the same database whatever
        ' PdtCompetencia is.
        glbSQL = glbSQL & " from e15_cpe2015.dbo.retencaoempenho r, e15_cpe2015.dbo.dataview_pparetencao cr, e15_cpe2015.dbo.unidadegestora ug,"
        glbSQL = glbSQL & " (SELECT e.cdUnidadeGestora, e.dtAnoEmissao, e.nrEmpenho, e.cdFornecedor, d.cdNaturezaDespesa, e.cdCategoriaRestos"
        glbSQL = glbSQL & " FROM e15_cpe2015.dbo.empenho e LEFT JOIN e15_cpe2015.dbo.dataview_despesa d"
        glbSQL = glbSQL & " ON e.cdDespesa = d.cdDespesa and e.cdUnidadeGestora = d.cdUnidadeGestora) ed"
        glbSQL = glbSQL & " , e15_cpe2015.dbo.queryFornecedor f, e15_cpc.dbo.localextra ef, e15_cpe2015.dbo.movimento m"
        glbSQL = glbSQL & " Where cr.cdRetencao = r.cdRetencao"
        glbSQL = glbSQL & " And ug.cdUnidadeGestora = cr.cdUnidadeGestora"
        glbSQL = glbSQL & " and ug.idFormaContabilizacao = 1"
        glbSQL = glbSQL & " and ed.cdUnidadeGestora = r.cdUnidadeGestora"
        glbSQL = glbSQL & " and ed.dtAnoEmissao = r.dtAnoEmissao"
        glbSQL = glbSQL & " and ed.nrEmpenho = r.nrEmpenho"
        glbSQL = glbSQL & " and ed.cdFornecedor = f.cdFornecedor"
        glbSQL = glbSQL & " and ef.cdFornecedor = f.cdFornecedor"
        glbSQL = glbSQL & " and ef.cdUnidadeGestora = f.cdUnidadeGestora"
        glbSQL = glbSQL & " and ed.cdUnidadeGestora = m.cdUnidadeGestora"
        glbSQL = glbSQL & " and ed.dtAnoEmissao = m.dtAnoEmissao"
        glbSQL = glbSQL & " and ed.nrEmpenho = m.nrEmpenho"
        glbSQL = glbSQL & " and cr.idTipo = 1"
        glbSQL = glbSQL & " and m.cdUnidadeGestora = r.cdUnidadeGestora"
        glbSQL = glbSQL & " and m.nrSequencia = r.nrSequenciaLiquidacao"
        glbSQL = glbSQL & " and m.inMovimentoRestos = 0"
        ' The emission-year comparison uses a literal year rather than a parameter.
        glbSQL = glbSQL & " and ( (ed.dtAnoEmissao = 2015 AND not ed.cdNaturezaDespesa like '3.1%')"
        glbSQL = glbSQL & " OR (ed.dtAnoEmissao < 2015 AND not ed.cdCategoriaRestos like '31%') )"
        glbSQL = glbSQL & " and f.idTipoFornecedor <> 3"
        glbSQL = glbSQL & " and year(dtLiquidacao) = " & Year(PdtCompetencia)
        glbSQL = glbSQL & " and month(dtLiquidacao) = " & Month(PdtCompetencia)
        glbSQL = glbSQL & " and r.idempenho = 1"
        ' UNION ALL keeps rows from both branches so the outer SUM adds them.
        glbSQL = glbSQL & " Union ALL"
        glbSQL = glbSQL & " select cdFornecedor as cdEntidade, dtLiquidacao as dtPagamento, "
        glbSQL = glbSQL & " 0 as vlDescontoContribuicao,"
        glbSQL = glbSQL & " 0 as vlBrutoINSS,"
        glbSQL = glbSQL & " 0 as vlAliquotaIRRF,"
        glbSQL = glbSQL & " 0 as vlAliquotaRat,"
        glbSQL = glbSQL & " 0 as vlBaseOutrasEmpresas,"
        glbSQL = glbSQL & " 0 as vlCofins,"
        glbSQL = glbSQL & " 0 as vlCSLL,"
        glbSQL = glbSQL & " 0 as vlDescRat,"
        glbSQL = glbSQL & " 0 as vlFrete,"
        glbSQL = glbSQL & " 0 as vlIRPJ,"
        glbSQL = glbSQL & " 0 as vlISS,"
        glbSQL = glbSQL & " 0 as vlLiqCalculo,"
        glbSQL = glbSQL & " 0 as vlMateriais,"
        glbSQL = glbSQL & " 0 as vlPIS,"
        glbSQL = glbSQL & " 0 as vlBruto,"
        glbSQL = glbSQL & " 0 as vlINSSEmpresa,"
        glbSQL = glbSQL & " SUM(vlIRRF) as vlIRRF,"
        glbSQL = glbSQL & " 0 as vlLiquido,"
        glbSQL = glbSQL & " 0 as vlPensao,"
        glbSQL = glbSQL & " 0 as vlAdiantamento,"
        glbSQL = glbSQL & " 0 as vlINSSIndividual,"
        glbSQL = glbSQL & " SUM(vlOutrasDeducoes) as vlOutrasDeducoes,"
        glbSQL = glbSQL & " 0 as vlBaseIRRF,"
        glbSQL = glbSQL & " 0 as vlOutrasEntidades,"
        glbSQL = glbSQL & " SUM(vlMovimento) as vlBrutoIRRF,"
        glbSQL = glbSQL & " 0 as vlDedDespesaMatlINSS,"
        glbSQL = glbSQL & " 0 as VlTxExpediente,"
        glbSQL = glbSQL & " 0 as sqPagamento,"
        glbSQL = glbSQL & " ' ' as dsServico,"
        glbSQL = glbSQL & " 1 as cdFilialPagamento,"
        glbSQL = glbSQL & " 1 as cdLocal,"
        glbSQL = glbSQL & " cdFormaPagamento,"
        glbSQL = glbSQL & " 0 as nrDependentes,"
        glbSQL = glbSQL & " 0 as cdPessoa,"
        glbSQL = glbSQL & " 0 as nrReciboRPA,"
        glbSQL = glbSQL & " 0 as nrContrato"
        glbSQL = glbSQL & " FROM ("
        ' YY groups per liquidation and splits retentions into idTipo 3 and the rest, as in the
        ' other generators.
        glbSQL = glbSQL & " select case when f.idTipoFornecedor = 1 then 1 else 2 end as cdFormaPagamento, ed.cdFornecedor, r.nrSequenciaLiquidacao, r.dtLiquidacao, m.vlMovimento, SUM(case when cr.idTipo = 3 then r.vlRetencao else 0 end) as vlIRRF, SUM(case when cr.idTipo <> 3 then r.vlRetencao else 0 end) as vlOutrasDeducoes"
        ' This branch reads a different pair of databases from the first one, also named
        ' literally.
        glbSQL = glbSQL & " from e14_cpe2014.dbo.retencaoempenho r, e14_cpe2014.dbo.dataview_pparetencao cr, e14_cpe2014.dbo.unidadegestora ug,"
        glbSQL = glbSQL & " (SELECT e.cdUnidadeGestora, e.dtAnoEmissao, e.nrEmpenho, e.cdFornecedor, d.cdNaturezaDespesa, e.cdCategoriaRestos"
        glbSQL = glbSQL & " FROM e14_cpe2014.dbo.empenho e LEFT JOIN e14_cpe2014.dbo.dataview_despesa d"
        glbSQL = glbSQL & " ON e.cdDespesa = d.cdDespesa and e.cdUnidadeGestora = d.cdUnidadeGestora) ed"
        glbSQL = glbSQL & " , e14_cpe2014.dbo.queryFornecedor f, e14_cpc.dbo.localextra ef, e14_cpe2014.dbo.movimento m"
        glbSQL = glbSQL & " Where cr.cdRetencao = r.cdRetencao"
        glbSQL = glbSQL & " and ug.cdUnidadeGestora = cr.cdUnidadeGestora"
        glbSQL = glbSQL & " and ug.idFormaContabilizacao = 1"
        glbSQL = glbSQL & " and ed.cdUnidadeGestora = r.cdUnidadeGestora"
        glbSQL = glbSQL & " and ed.dtAnoEmissao = r.dtAnoEmissao"
        glbSQL = glbSQL & " and ed.nrEmpenho = r.nrEmpenho"
        glbSQL = glbSQL & " and ed.cdFornecedor = f.cdFornecedor"
        glbSQL = glbSQL & " and ef.cdFornecedor = f.cdFornecedor"
        glbSQL = glbSQL & " and ef.cdUnidadeGestora = f.cdUnidadeGestora"
        glbSQL = glbSQL & " and ed.cdUnidadeGestora = m.cdUnidadeGestora"
        glbSQL = glbSQL & " and ed.dtAnoEmissao = m.dtAnoEmissao"
        glbSQL = glbSQL & " and ed.nrEmpenho = m.nrEmpenho"
        glbSQL = glbSQL & " and m.cdUnidadeGestora = r.cdUnidadeGestora"
        glbSQL = glbSQL & " and m.nrSequencia = r.nrSequenciaLiquidacao"
        glbSQL = glbSQL & " and m.inMovimentoRestos = 0"
        glbSQL = glbSQL & " and ( (ed.dtAnoEmissao = 2014 AND not ed.cdNaturezaDespesa like '3.1%')"
        glbSQL = glbSQL & " or (ed.dtAnoEmissao < 2014 AND not ed.cdCategoriaRestos like '31%') )"
        glbSQL = glbSQL & " and cr.idTipo <> 1 and f.idTipoFornecedor <> 3"
        ' Only the year is filtered here, so IRRF from every month of the competence year is
        ' included for the month being generated.
        glbSQL = glbSQL & " and year(dtLiquidacao) = " & Year(PdtCompetencia)
        glbSQL = glbSQL & " and r.idempenho = 1"
        glbSQL = glbSQL & " GROUP BY f.idTipoFornecedor, ed.cdFornecedor, r.nrSequenciaLiquidacao, r.dtLiquidacao, m.vlMovimento"
        glbSQL = glbSQL & " HAVING SUM(case when cr.idTipo = 3 then r.vlRetencao else 0 end) > 0 ) YY"
        glbSQL = glbSQL & " GROUP BY cdFornecedor, dtLiquidacao, cdFormaPagamento"
        glbSQL = glbSQL & " ) XX"
        glbSQL = glbSQL & " GROUP BY cdEntidade, dtPagamento,"
        glbSQL = glbSQL & " sqPagamento,"
        glbSQL = glbSQL & " dsServico,"
        glbSQL = glbSQL & " cdFilialPagamento,"
        glbSQL = glbSQL & " cdLocal,"
        glbSQL = glbSQL & " cdFormaPagamento,"
        glbSQL = glbSQL & " nrDependentes,"
        glbSQL = glbSQL & " cdPessoa,"
        glbSQL = glbSQL & " nrReciboRPA,"
        glbSQL = glbSQL & " nrContrato"
        ' Payees are added only after the payment insert succeeded; the insert unions two selects
        ' over the two databases.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)) = 0 Then


            glbSQL = "INSERT INTO ENTIDADEEXTERNAOUTROS"
            glbSQL = glbSQL & " ( "
            glbSQL = glbSQL & "   cdAgenteNocivo,"
            glbSQL = glbSQL & "   InConsideraSefip,"
            glbSQL = glbSQL & "   NmOrgaoIdentidade,"
            glbSQL = glbSQL & "   NrIdentidade,"
            glbSQL = glbSQL & "   SgEstadoIdentidade,"
            glbSQL = glbSQL & "   CdEntidade,"
            glbSQL = glbSQL & "   dsEndereco,"
            glbSQL = glbSQL & "   cdBairro,"
            glbSQL = glbSQL & "   cdCep,"
            glbSQL = glbSQL & "   NmEntidade,"
            glbSQL = glbSQL & "   NaEntidade,"
            glbSQL = glbSQL & "   tpInscricao,"
            glbSQL = glbSQL & "   NrInscricao,"
            glbSQL = glbSQL & "   DsComplemento,"
            glbSQL = glbSQL & "   NrEndereco,"
            glbSQL = glbSQL & "   NrFone,"
            glbSQL = glbSQL & "   NrInscricaoEstadual,"
            glbSQL = glbSQL & "   Email,"
            glbSQL = glbSQL & "   NrFoneFax,"
            glbSQL = glbSQL & "   CdMunicipio,"
            glbSQL = glbSQL & "   cdPais,"
            glbSQL = glbSQL & "   cdUF,"
            glbSQL = glbSQL & "   CdLogradouro,"
            glbSQL = glbSQL & "   NrSegmento,"
            glbSQL = glbSQL & "   NrBancoContaCorrente,"
            glbSQL = glbSQL & "   NrAgenciaContaCorrente,"
            glbSQL = glbSQL & "   NrContaCorrente,"
            glbSQL = glbSQL & "   nrCaixaPostal,"
            glbSQL = glbSQL & "   nrCampo1,"
            glbSQL = glbSQL & "   nrCampo2,"
            glbSQL = glbSQL & "   cdCategoriaTrabalhador,"
            glbSQL = glbSQL & "   inCooperativa,"
            glbSQL = glbSQL & "   cdPessoa,"
            glbSQL = glbSQL & "   inProdutorRural,"
            glbSQL = glbSQL & "   cdRegistroTrab,"
            glbSQL = glbSQL & "   NrDigContaCorrente)"
            ' Same payee mapping and fixed values as the other generators.
            glbSQL = glbSQL & " select Distinct "
            glbSQL = glbSQL & "0 as   cdAgenteNocivo,"
            glbSQL = glbSQL & "-1 as   InConsideraSefip,"
            glbSQL = glbSQL & "' ' as    NmOrgaoIdentidade,"
            glbSQL = glbSQL & "' ' as   NrIdentidade,"
            glbSQL = glbSQL & "'ES'  as  SgEstadoIdentidade,"
            glbSQL = glbSQL & " e.cdFornecedor as cdEntidade, "
            glbSQL = glbSQL & " left(ef.nmLogradouro,50) as dsEndereco, "
            glbSQL = glbSQL & " 1 as cdBairro, "
            glbSQL = glbSQL & " cdCep,"
            glbSQL = glbSQL & " left(f.nmfornecedor,45) as NmEntidade,"
            glbSQL = glbSQL & "' ' as    NaEntidade,"
            glbSQL = glbSQL & " case when idTipoFornecedor = 1 then 2 else 1 end as tpInscricao, "
            glbSQL = glbSQL & " case when idTipoFornecedor = 1 then case when cdCI > 0 then cdCI else nrCGCCPF end else nrCGCCPF end as nrInscricao, "
            glbSQL = glbSQL & "' ' as    DsComplemento,"
            glbSQL = glbSQL & "0   NrEndereco,"
            glbSQL = glbSQL & "' ' as   NrFone,"
            glbSQL = glbSQL & " case when idTipoFornecedor = 1 then cast(cast(nrpis as bigint) as varchar) else nrInscricaoEstadual end as nrInscricaoEstadual, "
            glbSQL = glbSQL & "' ' as   Email,"
            glbSQL = glbSQL & "' ' as   NrFoneFax,"
            glbSQL = glbSQL & " 5200 as cdMunicipio, "
            glbSQL = glbSQL & " 1 as cdPais,"
            glbSQL = glbSQL & " 32 as cdUF, "
            glbSQL = glbSQL & "0 as   CdLogradouro,"
            glbSQL = glbSQL & "0 as   NrSegmento,"
            glbSQL = glbSQL & "0 as   NrBancoContaCorrente,"
            glbSQL = glbSQL & "0 as   NrAgenciaContaCorrente,"
            glbSQL = glbSQL & "0 as   NrContaCorrente,"
            glbSQL = glbSQL & "0 as   nrCaixaPostal,"
            glbSQL = glbSQL & "cdGrupoCboCargo as   nrCampo1,"
            glbSQL = glbSQL & "cdCboCargo as   nrCampo2,"
            glbSQL = glbSQL & "13 as   cdCategoriaTrabalhador,"
            glbSQL = glbSQL & "0 as   inCooperativa,"
            glbSQL = glbSQL & "0 as   cdPessoa,"
            glbSQL = glbSQL & "0 as   inProdutorRural,"
            glbSQL = glbSQL & "0 as   cdRegistroTrab,"
            glbSQL = glbSQL & "' ' as    NrDigContaCorrente"
            ' Both halves list their databases literally, each in a single FROM line.
            glbSQL = glbSQL & " from e15_cpe2015.dbo.retencaoempenho r, e15_cpe2015.dbo.dataview_pparetencao cr, e15_cpe2015.dbo.unidadegestora ug, e15_cpe2015.dbo.empenho e, e15_cpe2015.dbo.queryFornecedor f, e15_cpc.dbo.localextra ef, e15_cpe2015.dbo.valoresempenho ve"
            glbSQL = glbSQL & " Where cr.cdRetencao = r.cdRetencao"
            glbSQL = glbSQL & " and ug.cdUnidadeGestora = cr.cdUnidadeGestora"
            glbSQL = glbSQL & " and ug.idFormaContabilizacao = 1"
            glbSQL = glbSQL & " and e.cdUnidadeGestora = r.cdUnidadeGestora"
            glbSQL = glbSQL & " and e.dtAnoEmissao = r.dtAnoEmissao"
            glbSQL = glbSQL & " and e.nrEmpenho = r.nrEmpenho"
            glbSQL = glbSQL & " and e.cdFornecedor = f.cdFornecedor"
            glbSQL = glbSQL & " and ef.cdFornecedor = f.cdFornecedor"
            glbSQL = glbSQL & " and ef.cdUnidadeGestora = f.cdUnidadeGestora"
            glbSQL = glbSQL & " and e.cdUnidadeGestora = ve.cdUnidadeGestora"
            glbSQL = glbSQL & " and e.dtAnoEmissao = ve.dtAnoEmissao"
            glbSQL = glbSQL & " and e.nrEmpenho = ve.nrEmpenho"
            glbSQL = glbSQL & " and r.cdUnidadeGestora = ve.cdUnidadeGestora"
            glbSQL = glbSQL & " and r.dtAnoEmissao = ve.dtAnoEmissao"
            glbSQL = glbSQL & " and r.nrEmpenho = ve.nrEmpenho"
            glbSQL = glbSQL & " and ve.nrSequenciaSubempenho = 0"
            ' First half: suppliers with idTipo 1 retentions liquidated in the competence month.
            glbSQL = glbSQL & " and cr.idTipo = 1"
            glbSQL = glbSQL & " and year(dtLiquidacao) = " & Year(PdtCompetencia)
            glbSQL = glbSQL & " and month(dtLiquidacao) = " & Month(PdtCompetencia)
            glbSQL = glbSQL & " and r.idempenho = 1"
            ' UNION, not UNION ALL, drops rows that are identical in both halves, so a supplier
            ' found in both with the same data is inserted once.
            glbSQL = glbSQL & " Union "
            glbSQL = glbSQL & " select Distinct "
            glbSQL = glbSQL & "0 as   cdAgenteNocivo,"
            glbSQL = glbSQL & "-1 as   InConsideraSefip,"
            glbSQL = glbSQL & "' ' as    NmOrgaoIdentidade,"
            glbSQL = glbSQL & "' ' as   NrIdentidade,"
            glbSQL = glbSQL & "'ES'  as  SgEstadoIdentidade,"
            glbSQL = glbSQL & " e.cdFornecedor as cdEntidade, "
            glbSQL = glbSQL & " left(ef.nmLogradouro,50) as dsEndereco, "
            glbSQL = glbSQL & " 1 as cdBairro, "
            glbSQL = glbSQL & " cdCep,"
            glbSQL = glbSQL & " left(f.nmfornecedor,45) as NmEntidade,"
            glbSQL = glbSQL & "' ' as    NaEntidade,"
            glbSQL = glbSQL & " case when idTipoFornecedor = 1 then 2 else 1 end as tpInscricao, "
            glbSQL = glbSQL & " case when idTipoFornecedor = 1 then case when cdCI > 0 then cdCI else nrCGCCPF end else nrCGCCPF end as nrInscricao, "
            glbSQL = glbSQL & "' ' as    DsComplemento,"
            glbSQL = glbSQL & "0   NrEndereco,"
            glbSQL = glbSQL & "' ' as   NrFone,"
            glbSQL = glbSQL & " case when idTipoFornecedor = 1 then cast(cast(nrpis as bigint) as varchar) else nrInscricaoEstadual end as nrInscricaoEstadual, "
            glbSQL = glbSQL & "' ' as   Email,"
            glbSQL = glbSQL & "' ' as   NrFoneFax,"
            glbSQL = glbSQL & " 5200 as cdMunicipio, "
            glbSQL = glbSQL & " 1 as cdPais,"
            glbSQL = glbSQL & " 32 as cdUF, "
            glbSQL = glbSQL & "0 as   CdLogradouro,"
            glbSQL = glbSQL & "0 as   NrSegmento,"
            glbSQL = glbSQL & "0 as   NrBancoContaCorrente,"
            glbSQL = glbSQL & "0 as   NrAgenciaContaCorrente,"
            glbSQL = glbSQL & "0 as   NrContaCorrente,"
            glbSQL = glbSQL & "0 as   nrCaixaPostal,"
            glbSQL = glbSQL & "cdGrupoCboCargo as   nrCampo1,"
            glbSQL = glbSQL & "cdCboCargo as   nrCampo2,"
            glbSQL = glbSQL & "13 as   cdCategoriaTrabalhador,"
            glbSQL = glbSQL & "0 as   inCooperativa,"
            glbSQL = glbSQL & "0 as   cdPessoa,"
            glbSQL = glbSQL & "0 as   inProdutorRural,"
            glbSQL = glbSQL & "0 as   cdRegistroTrab,"
            glbSQL = glbSQL & "' ' as    NrDigContaCorrente"
            glbSQL = glbSQL & " from e14_cpe2014.dbo.retencaoempenho r, e14_cpe2014.dbo.dataview_pparetencao cr, e14_cpe2014.dbo.unidadegestora ug, e14_cpe2014.dbo.empenho e, e14_cpe2014.dbo.queryFornecedor f, e14_cpc.dbo.localextra ef, e14_cpe2014.dbo.valoresempenho ve"
            glbSQL = glbSQL & " Where cr.cdRetencao = r.cdRetencao"
            glbSQL = glbSQL & " and ug.cdUnidadeGestora = cr.cdUnidadeGestora"
            glbSQL = glbSQL & " and ug.idFormaContabilizacao = 1"
            glbSQL = glbSQL & " and e.cdUnidadeGestora = r.cdUnidadeGestora"
            glbSQL = glbSQL & " and e.dtAnoEmissao = r.dtAnoEmissao"
            glbSQL = glbSQL & " and e.nrEmpenho = r.nrEmpenho"
            glbSQL = glbSQL & " and e.cdFornecedor = f.cdFornecedor"
            glbSQL = glbSQL & " and ef.cdFornecedor = f.cdFornecedor"
            glbSQL = glbSQL & " and ef.cdUnidadeGestora = f.cdUnidadeGestora"
            glbSQL = glbSQL & " and e.cdUnidadeGestora = ve.cdUnidadeGestora"
            glbSQL = glbSQL & " and e.dtAnoEmissao = ve.dtAnoEmissao"
            glbSQL = glbSQL & " and e.nrEmpenho = ve.nrEmpenho"
            glbSQL = glbSQL & " and r.cdUnidadeGestora = ve.cdUnidadeGestora"
            glbSQL = glbSQL & " and r.dtAnoEmissao = ve.dtAnoEmissao"
            glbSQL = glbSQL & " and r.nrEmpenho = ve.nrEmpenho"
            glbSQL = glbSQL & " and ve.nrSequenciaSubempenho = 0"
            ' Second half: suppliers with idTipo 3 retentions, read from the other database.
            glbSQL = glbSQL & " and cr.idTipo = 3"
            ' & binds more loosely than -, so Year(PdtCompetencia) - 1 is computed first; a
            ' competence in year Y yields "year(dtLiquidacao) = Y-1" as a single number.
            glbSQL = glbSQL & " and year(dtLiquidacao) = " & Year(PdtCompetencia) - 1

            glbSQL = glbSQL & " and r.idempenho = 1"
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
        End If

    End Sub

    ''' <summary>
    ''' Runs the command ObterInformeRendimentos through integration type
    ''' IntegracaoInformeRendimentos and stores the returned Dados and Credores containers in the
    ''' module fields. It returns True only when the connection and execution succeeded and at least
    ''' one payment row came back. Every failure either shows a message or, for an exception, goes
    ''' to supTrataErro, and returns False.
    ''' </summary>
    Private Function SubChamaIntegracao(diretorioArquivoCpODBC As String) As Boolean

        ' The request is a one-row container with three fields, filled in below.
        Dim clsProperties As New SULibrary.clsContainer
        Dim clsRet As SULibrary.clsContainer
        Dim objIntegracao As New SULibrary.clsIntegrador
        Dim blnDesconecta As Boolean = False
        Dim strTipoIntegracao As String = "IntegracaoInformeRendimentos"

        Try

            clsRet = New SULibrary.clsContainer

            ' Fields are declared first and Insert adds the row; only then do the FieldByName
            ' assignments have a row to write into.
            clsProperties.AddField("comando", SULibrary.enuContainerDataType.STRING_CONTAINER)
            clsProperties.AddField("GrupoUnidadeGestora", SULibrary.enuContainerDataType.INT_CONTAINER)
            clsProperties.AddField("OpcaoTotalRendimentos", SULibrary.enuContainerDataType.INT_CONTAINER)
            clsProperties.Insert()

            ' The command text tells the integrator which operation to run for this integration
            ' type.
            clsProperties.FieldByName("comando").AsString = "ObterInformeRendimentos"
            ' 9999 and 1 are passed verbatim as GrupoUnidadeGestora and OpcaoTotalRendimentos.
            clsProperties.FieldByName("GrupoUnidadeGestora").AsInteger = 9999
            clsProperties.FieldByName("OpcaoTotalRendimentos").AsInteger = 1


            ' The integrator is connected using the CPODBC.INI file in the folder passed in; the
            ' path is built by appending \CPODBC.INI to diretorioArquivoCpODBC.
            If objIntegracao.Conecta("Financeiro", diretorioArquivoCpODBC & "\CPODBC.INI", False) = False Then
                supSMsgBox("Erro ao gerar conectar com o integrador.", 16)
                Return False
            End If

            ' On failure the message includes ErroDescricao read from clsRet, the container the
            ' integrator writes its answer into.
            If objIntegracao.Executa2(strTipoIntegracao, clsProperties, clsRet) = False Then
                supSMsgBox("Erro ao executar a integração. " & clsRet.FieldByName("ErroDescricao").AsString, 16)
                Return False
            End If

            ' A missing field leaves the module container holding whatever an earlier call stored
            ' there.
            If clsRet.FieldExists("Dados") Then
                clsPagamentosTerceirosCP = clsRet.FieldByName("Dados").AsObject
            End If

            ' Payees come from a separate field, so a response can replace the payments while
            ' keeping earlier payees, or the reverse.
            If clsRet.FieldExists("Credores") Then
                clsTerceirosCP = clsRet.FieldByName("Credores").AsObject
            End If

            ' OrElse stops at an empty response before looking at payments; a response with payees
            ' but no payment rows is also treated as "no records".
            If clsRet.Count = 0 OrElse clsPagamentosTerceirosCP.Count = 0 Then
                supSMsgBox("Nenhum registro encontrado.", 16)
                Return False
            End If

        Catch ex As Exception
            ' Any exception is passed to supTrataErro with the VB Err object and turned into a
            ' False result.
            supTrataErro(Err, Nothing)
            Return False
        Finally
            If blnDesconecta Then objIntegracao.Desconecta()
        End Try

        Return True

    End Function

End Module
