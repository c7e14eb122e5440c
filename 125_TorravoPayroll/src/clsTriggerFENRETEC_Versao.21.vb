' Creates the lookup and link tables, seeds their fixed codes, widens description columns and
' rewrites the code lists, moving references off old codes before those codes are deleted. Every
' statement runs through funExecutaSQLEx or funConsultaSQLEx on glbDatabaseEmpresaODBC. Creation
' and widening steps run only when AuditaBaseDados returns 0. Most row helpers query first and
' write only when no matching row is found. Lookups share the recordset snpWork and the string
' locSQL, and each helper closes snpWork before the next query reuses it.
Imports GP.Global

Partial Public Class clsTriggerFENRETEC_Versao
    Implements clsTriggerTCE_DB

    Public Sub CriarTabelaTipoUnidadeGestora()
        ' The table and its seed rows are created in the same guarded block, so the INSERT runs
        ' only together with CREATE TABLE. Its UNIQUE constraints on Codigo and Descricao would
        ' reject a second copy of these rows.
        If (AuditaBaseDados("GP", "DORVOLIX_TipoUnidadeGestora", "", "", 0) = 0) Then
            funExecutaSQLEx("
CREATE TABLE DORVOLIX_TipoUnidadeGestora(
	Id INT IDENTITY(1,1) NOT NULL,
	Codigo INT NOT NULL,
	Descricao VARCHAR(30) NOT NULL,
	CONSTRAINT PK_DORVOLIX_TipoUnidadeGestora PRIMARY KEY (Id),
	CONSTRAINT UK_DORVOLIX_TipoUnidadeGestoraCodigo UNIQUE (Codigo),
	CONSTRAINT UK_DORVOLIX_TipoUnidadeGestoraDescricao UNIQUE (Descricao)
)", 512, glbDatabaseEmpresaODBC)
            ' The codes are sparse: 10, 12 and several others are absent. Each row also gets an
            ' identity Id. DORVOLIX_FUNCIONARIO.IdTipoUnidadeGestoraOrigemDestino stores that Id,
            ' not Codigo, so finding code 22 from a funcionario row means joining through Id.
            funExecutaSQLEx("
INSERT INTO DORVOLIX_TipoUnidadeGestora(Codigo, Descricao) VALUES
(1,'Administração Direta'),
(2,'Autarquia'),
(3,'Fundação'),
(4,'Fundo'),
(5,'Empresa'),
(6,'Tribunal de Justiça'),
(7,'Assembleia Legislativa'),
(8,'Ministério Público'),
(9,'Tribunal de Contas'),
(11, 'Câmara de Vereadores'),
(14, 'Empresa Estatal Dependente'),
(19, 'Consórcio Público'),
(22, 'Associação de Municípios')", 512, glbDatabaseEmpresaODBC)
        End If
    End Sub

    ''' <summary>
    ''' Three foreign keys point at DORVOLIXEspecificacaoVinculoInativo,
    ''' DORVOLIXEspecificacaoVinculoPensionista and DORVOLIX_TipoUnidadeGestora, so those tables must be
    ''' created before this one.
    ''' </summary>
    Private Sub CriarTabelaDORVOLIX_Funcionario()
        ' The unique key spans the contract together with the habilitação text and the judicial
        ' decision number and date, so one cdMatricula and sqContrato pair can hold several rows
        ' that differ in those columns. The foreign key to DORVOLIXTipoParecerInterno also needs
        ' that table to exist first.
        If AuditaBaseDados("GP", "DORVOLIX_FUNCIONARIO", "", "", 0) = 0 Then
            ' Each foreign key column holds the referenced row's Id, not its Codigo. For example,
            ' inactive specification code 90 is stored as whatever Id its row received when it was
            ' seeded.
            funExecutaSQLEx("
                CREATE TABLE DORVOLIX_FUNCIONARIO (
                    Id INT IDENTITY(1,1) NOT NULL,
                    cdMatricula INTEGER NOT NULL,
                    sqContrato INTEGER NOT NULL,
                    descricaoHabilitacao VARCHAR(200),
                    penalidadeDisciplinar SMALLINT,
                    numeroDescisaoJudicial VARCHAR(26),
                    dataDescisaoJudicial DATE,
                    nrEspecificacaoInativo Integer,
                    IdEspecificacaoVinculoPensionista Integer,
                    dataInicioVigenciaAto date,
					IdTipoParecerInterno INTEGER,
					dataEventoDesaposentadoria date,
					idMovimentacaoDesaposentadoria smallint DEFAULT 0,
					cdUfEnteOrigemDestino INT,
					cdMunicipioEnteOrigemDestino INT,
					IdTipoUnidadeGestoraOrigemDestino INT,
                    CONSTRAINT PK_DORVOLIX_FUNCIONARIO PRIMARY KEY (Id),
                    CONSTRAINT UK_DORVOLIX_FUNCIONARIO UNIQUE (cdMatricula, sqContrato, descricaoHabilitacao, numeroDescisaoJudicial, dataDescisaoJudicial ),
                    Constraint FK_DORVOLIX_FUNCIONARIO_nrEspecificacaoInativo Foreign Key (nrEspecificacaoInativo) References DORVOLIXEspecificacaoVinculoInativo(Id),
                    Constraint FK_DORVOLIX_FUNCIONARIO_IdEspecificacaoVinculoPensionista Foreign Key (IdEspecificacaoVinculoPensionista) References DORVOLIXEspecificacaoVinculoPensionista(Id),
					Constraint FK_DORVOLIX_FUNCIONARIO_IdTipoParecerInterno Foreign Key (IdTipoParecerInterno) References DORVOLIXTipoParecerInterno(Id),
					Constraint FK_DORVOLIX_FUNCIONARIO_IdTipoUnidadeGestoraOrigemDestino Foreign Key (IdTipoUnidadeGestoraOrigemDestino) References DORVOLIX_TipoUnidadeGestora(Id)
                )", 512, glbDatabaseEmpresaODBC)
        End If
    End Sub

    Private Sub CriarTabelaDORVOLIXEspecificacaoVinculoInativo()
        ' Seeding happens only here, right after CREATE TABLE. The UNIQUE constraints on Codigo
        ' and Descricao would reject a repeated seed.
        If AuditaBaseDados("GP", "DORVOLIXEspecificacaoVinculoInativo", "", "", 0) = 0 Then
            funExecutaSQLEx(" CREATE TABLE DORVOLIXEspecificacaoVinculoInativo(
                        Id INT IDENTITY(1,1) NOT NULL,
                        Codigo INT NOT NULL,
                        Descricao VARCHAR(200) NOT NULL,
                CONSTRAINT PK_DORVOLIXEspecificacaoVinculoInativo PRIMARY KEY (Id),
                CONSTRAINT UK_DORVOLIXEspecificacaoVinculoInativo_Codigo UNIQUE (Codigo),
                CONSTRAINT UK_DORVOLIXEspecificacaoVinculoInativo_Descricao UNIQUE (Descricao))", 512, glbDatabaseEmpresaODBC)
            PopularTabelaDORVOLIXEspecificacaoVinculoInativo()
        End If
    End Sub

    Private Sub CriarTabelaDORVOLIXEspecificacaoVinculoPensionista()
        ' Same create-then-seed pattern as the inactive specification table, producing codes 1, 2,
        ' 3 and 90 once.
        If AuditaBaseDados("GP", "DORVOLIXEspecificacaoVinculoPensionista", "", "", 0) = 0 Then
            funExecutaSQLEx("
CREATE TABLE DORVOLIXEspecificacaoVinculoPensionista(
     Id INT IDENTITY(1,1) NOT NULL,
     Codigo INT NOT NULL,
     Descricao VARCHAR(250) NOT NULL,
     Constraint PK_DORVOLIXEspecificacaoVinculoPensionista PRIMARY KEY (Id),
     CONSTRAINT UK_DORVOLIXEspecificacaoVinculoPensionista_Codigo UNIQUE (Codigo),
     CONSTRAINT UK_DORVOLIXEspecificacaoVinculoPensionista_Descricao UNIQUE (Descricao)
)", 512, glbDatabaseEmpresaODBC)
            PopularTabelaDORVOLIXEspecificacaoVinculoPensionista()
        End If
    End Sub

    ''' <summary>
    ''' There is no existence check here, so this must be called only on the freshly created, empty
    ''' table.
    ''' </summary>
    Private Sub PopularTabelaDORVOLIXEspecificacaoVinculoInativo()
        funExecutaSQLEx(" INSERT INTO DORVOLIXEspecificacaoVinculoInativo (Codigo, Descricao) VALUES
                        (1, 'Inativo/aposentado mantido pelo tesouro estadual ou municipal ou por regime próprio de previdência, excluídos os aposentados do RGPS'),
                        (2, 'Militar da Reserva Remunerada ou Reformado'),
                        (3, 'Inativo que recebe complementação de aposentadoria (complemento em relação ao valor percebido do RGPS)'),
                        (90, 'Extinção de Vínculo (Falecimento; Cancelamento de aposentaria/pensão, outros desligamentos)')", 512, glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' Like the inactive seeding, this relies on its caller having just created the table; run a
    ''' second time, the UNIQUE constraints would reject the rows.
    ''' </summary>
    Private Sub PopularTabelaDORVOLIXEspecificacaoVinculoPensionista()
        funExecutaSQLEx("
INSERT INTO DORVOLIXEspecificacaoVinculoPensionista (Codigo, Descricao) VALUES
    (1, 'Pensionista, cujo instituidor da pensão seja servidor público estatutário, ocupante de cargo efetivo vinculado ao regime próprio de previdência ou ao próprio ente estadual ou municipal, excluídos pensionistas do RGPS'),
    (2, 'Pensionista que recebe complementação de pensão (complemento em relação ao valor percebido o RGPS)'),
	(3, 'Pensionista que recebe pensão especial, mantida pelo Tesouro'),
    (90, 'Extinção de Vínculo (Falecimento; Cancelamento de aposentadoria/pensão, outros desligamentos)')
", 512, glbDatabaseEmpresaODBC)
    End Sub

    Private Sub AlteraColunaTabelaDORVOLIXTipoNaturezaTextoJuridico()
        ' Follows the same check-then-change pattern as table creation, keyed on the column name,
        ' type letter "A" and length 90. The ALTER runs only when AuditaBaseDados returns 0.
        If (AuditaBaseDados("GP", "DORVOLIXTipoNaturezaTextoJuridico", "dsTipoNaturezaTextoJuridico", "A", 90) = 0) Then
            funExecutaSQLEx(" ALTER TABLE DORVOLIXTipoNaturezaTextoJuridico ALTER COLUMN dsTipoNaturezaTextoJuridico VARCHAR(90)", 512, glbDatabaseEmpresaODBC)
        End If
    End Sub

    Private Sub AlteraColunaTabelaDORVOLIXMeioComunicacao()
        ' Same pattern as the legal text nature column, with length 60 for dsMeioComunicacao.
        If (AuditaBaseDados("GP", "DORVOLIXMeioComunicacao", "dsMeioComunicacao", "A", 60) = 0) Then
            funExecutaSQLEx(" ALTER TABLE DORVOLIXMeioComunicacao ALTER COLUMN dsMeioComunicacao VARCHAR(60)", 512, glbDatabaseEmpresaODBC)
        End If
    End Sub

    ''' <summary>
    ''' Order matters here. Each description column is widened before its longer texts are written.
    ''' Code 7 'Outros' must exist in DORVOLIXTpCargo before AjustaDeParaDORVOLIXTpCargo moves references
    ''' onto it, and code 9 is removed only after that move. The cleanup runs last, so the codes
    ''' just added fall inside the kept ranges.
    ''' </summary>
    Private Sub AjustarTabelasFENRETEC_2021()
        AlteraColunaTabelaDORVOLIXTipoNaturezaTextoJuridico()
        ' Codes 7, 8, 10, 11 and 12 are passed with False, so they are only renamed. If one of
        ' these codes is missing, the UPDATE matches no row and nothing is added. Codes 14 and 99
        ' are passed with True and are inserted or updated.
        InsereAlteraRegistroDORVOLIXTipoNaturezaTextoJuridico(7, "Lei (ou Normativa para Consórcios) de contratação temporária (ACTs) ou alterações", False)
        InsereAlteraRegistroDORVOLIXTipoNaturezaTextoJuridico(8, "Lei (ou Normativa para Consórcios) que instituiu o quadro de pessoal ou alterações", False)
        InsereAlteraRegistroDORVOLIXTipoNaturezaTextoJuridico(10, "Edital de licitação, ato de dispensa ou inexibilidade de licitação", False)
        InsereAlteraRegistroDORVOLIXTipoNaturezaTextoJuridico(11, "Contrato ou aditivo ao contrato", False)
        InsereAlteraRegistroDORVOLIXTipoNaturezaTextoJuridico(12, "Convênio ou aditivo ao convênio", False)
        InsereAlteraRegistroDORVOLIXTipoNaturezaTextoJuridico(14, "Lei - Dívida", True)
        InsereAlteraRegistroDORVOLIXTipoNaturezaTextoJuridico(99, "Outros", True)
        ' Runs after the nature codes are set. It adds code 12 'Outros' to
        ' DORVOLIXTipoTextoJuridico, moves document references off code 10 and sets code 11.
        AjustaDeParaDORVOLIXTipoTextoJuridico()

        InsereRegistroDORVOLIXTpCargo(5, "Estagiário")
        InsereRegistroDORVOLIXTpCargo(6, "Agente Político")
        InsereRegistroDORVOLIXTpCargo(7, "Outros")
        AjustaDeParaDORVOLIXTpCargo()
        RemoveRegistroDORVOLIXTpCargo(9, "Outros")

        AlteraColunaTabelaDORVOLIXMeioComunicacao()
        InsereRegistroDORVOLIXMeioComunicacao(11, "Diário Oficial do Município")
        InsereRegistroDORVOLIXMeioComunicacao(12, "Diário Oficial Eletrônico do Tribunal de Contas do Estado")

        ' Each call reads the whole table and deletes every code outside that table's kept range,
        ' whatever its description. Code lists must therefore be complete before these calls.
        VerificarItensNaoUtilizadosTCE2021("DORVOLIXTipoNaturezaTextoJuridico", "cdTipoNaturezaTextoJuridico")
        VerificarItensNaoUtilizadosTCE2021("DORVOLIXTipoTextoJuridico", "cdTpTextoJuridico")
        VerificarItensNaoUtilizadosTCE2021("DORVOLIXTpCargo", "cdTpCargo")
        VerificarItensNaoUtilizadosTCE2021("DORVOLIXMeioComunicacao", "cdMeioComunicacao")
    End Sub

    Private Sub InsereRegistroDORVOLIXMeioComunicacao(codigo As Integer, descricao As String)
        ' Single quotes in the description are doubled so the text fits inside the SQL literal,
        ' both in this lookup and in the INSERT.
        funConsultaSQLEx(String.Format(" SELECT cdMeioComunicacao FROM DORVOLIXMeioComunicacao
                        WHERE cdMeioComunicacao = {0}
                        AND dsMeioComunicacao = '{1}'", codigo, Replace(descricao, "'", "''")), 512, glbDatabaseEmpresaODBC, snpWork)
        ' Inserts only when no row has both this code and this description. A row with the same
        ' code but different text does not count as a match.
        If snpWork.EOF Then
            funExecutaSQLEx(String.Format(" INSERT INTO DORVOLIXMeioComunicacao(cdMeioComunicacao, dsMeioComunicacao) VALUES({0}, '{1}')", codigo, Replace(descricao, "'", "''")), 512, glbDatabaseEmpresaODBC)
        End If

        snpWork.Close()
    End Sub

    Private Sub InsereRegistroDORVOLIXTpCargo(codigo As Integer, descricao As String)
        ' Three outcomes. If the code and description already match, nothing is written. If the
        ' code is absent, a row is inserted. If the code exists with other text, its description
        ' is overwritten; for example, 7 'Diversos' becomes 7 'Outros'.
        funConsultaSQLEx(String.Format(" SELECT cdTpCargo FROM DORVOLIXTpCargo
                        WHERE cdTpCargo = {0}
                        AND dsTpCargo = '{1}'", codigo, Replace(descricao, "'", "''")), 512, glbDatabaseEmpresaODBC, snpWork)
        If snpWork.EOF Then
            ' VerificarExisteCodigoTabelas returns True when the code is absent, so True leads to
            ' the INSERT. CShort throws OverflowException for codes above 32767.
            If VerificarExisteCodigoTabelas("DORVOLIXTpCargo", "cdTpCargo", CShort(codigo)) Then
                funExecutaSQLEx(String.Format(" INSERT INTO DORVOLIXTpCargo(cdTpCargo, dsTpCargo) VALUES({0}, '{1}')", codigo, Replace(descricao, "'", "''")), 512, glbDatabaseEmpresaODBC)
            Else
                funExecutaSQLEx(String.Format(" UPDATE DORVOLIXTpCargo SET dsTpCargo = '{0}' WHERE cdTpCargo = {1} ", Replace(descricao, "'", "''"), codigo), 512, glbDatabaseEmpresaODBC)
            End If
        End If

        snpWork.Close()
    End Sub

    Private Sub RemoveRegistroDORVOLIXTpCargo(codigo As Integer, descricao As String)
        ' Matches on code and description together, so a code 9 row with any text other than
        ' 'Outros' survives this call.
        funConsultaSQLEx(String.Format(" SELECT cdTpCargo FROM DORVOLIXTpCargo
                        WHERE cdTpCargo = {0}
                        AND dsTpCargo = '{1}'", codigo, Replace(descricao, "'", "''")), 512, glbDatabaseEmpresaODBC, snpWork)
        If Not snpWork.EOF Then
            funExecutaSQLEx(String.Format(" DELETE DORVOLIXTpCargo WHERE cdTpCargo = {0} AND dsTpCargo = '{1}'", codigo, Replace(descricao, "'", "''")), 512, glbDatabaseEmpresaODBC)
        End If

        snpWork.Close()
    End Sub

    Private Sub InsereAlteraRegistroDORVOLIXTipoNaturezaTextoJuridico(codigo As Integer, descricao As String, insere As Boolean)
        ' With insere True this is an upsert by code. With False it is a plain UPDATE, which
        ' changes nothing when the code does not exist.
        If insere Then
            funConsultaSQLEx(String.Format(" SELECT cdTipoNaturezaTextoJuridico, DsTipoNaturezaTextoJuridico FROM DORVOLIXTipoNaturezaTextoJuridico
                            WHERE cdTipoNaturezaTextoJuridico = {0}", codigo), 512, glbDatabaseEmpresaODBC, snpWork)
            If snpWork.EOF Then
                funExecutaSQLEx(String.Format(" INSERT INTO DORVOLIXTipoNaturezaTextoJuridico(cdTipoNaturezaTextoJuridico, DsTipoNaturezaTextoJuridico) VALUES({0}, '{1}') ", codigo, Replace(descricao, "'", "''")), 512, glbDatabaseEmpresaODBC)
            Else
                funExecutaSQLEx(String.Format(" UPDATE DORVOLIXTipoNaturezaTextoJuridico SET DsTipoNaturezaTextoJuridico = '{0}' WHERE cdTipoNaturezaTextoJuridico = {1} ", Replace(descricao, "'", "''"), codigo), 512, glbDatabaseEmpresaODBC)
            End If

            snpWork.Close()
        Else
            ' locSQL is shared state; it is built and executed immediately, so nothing else reads
            ' it in between.
            locSQL = String.Format("  UPDATE DORVOLIXTipoNaturezaTextoJuridico SET DsTipoNaturezaTextoJuridico = '{0}' WHERE cdTipoNaturezaTextoJuridico = {1}", Replace(descricao, "'", "''"), codigo)
            funExecutaSQLEx(locSQL, 512, glbDatabaseEmpresaODBC)
        End If
    End Sub

    Private Sub AjustaDeParaDORVOLIXTipoTextoJuridico()
        ' The three statements run as one batch, and only when code 12 'Outros' is not yet
        ' present, so a rerun neither inserts 12 again nor moves references twice. Code 12 is
        ' inserted before DORVOLIXTxtJurDoctoLegal rows move from 10 to 12, and code 10 is renamed
        ' only after its references have moved.
        Dim sql As String = " INSERT INTO DORVOLIXTipoTextoJuridico(cdTpTextoJuridico, DsTpTextoJuridico) VALUES (12, 'Outros') 
                     UPDATE DORVOLIXTxtJurDoctoLegal SET cdTpTextoJuridico = 12 WHERE cdTpTextoJuridico = 10 
                     UPDATE DORVOLIXTipoTextoJuridico SET DsTpTextoJuridico = 'Estatuto Social' WHERE cdTpTextoJuridico = 10 "

        funConsultaSQLEx(" SELECT cdTpTextoJuridico FROM DORVOLIXTipoTextoJuridico
                        WHERE cdTpTextoJuridico = 12 
                        AND DsTpTextoJuridico = 'Outros' ", 512, glbDatabaseEmpresaODBC, snpWork)
        If snpWork.EOF Then
            funExecutaSQLEx(sql, 512, glbDatabaseEmpresaODBC)
        End If

        funConsultaSQLEx(" SELECT cdTipoNaturezaTextoJuridico FROM DORVOLIXTipoNaturezaTextoJuridico
                    WHERE cdTipoNaturezaTextoJuridico = 11
                    AND DsTipoNaturezaTextoJuridico = 'Lei de Criação'", 512, glbDatabaseEmpresaODBC, snpWork)
        If snpWork.EOF Then
            ' Code 11 of DORVOLIXTipoTextoJuridico is set to 'Lei de Criação' by insert or update.
            ' The choice is made through VerificarExisteCodigoTabelas, as in
            ' InsereRegistroDORVOLIXTpCargo.
            If VerificarExisteCodigoTabelas("DORVOLIXTipoTextoJuridico", "cdTpTextoJuridico", 11) Then
                funExecutaSQLEx(" INSERT INTO DORVOLIXTipoTextoJuridico(cdTpTextoJuridico, DsTpTextoJuridico) VALUES (11, 'Lei de Criação')", 512, glbDatabaseEmpresaODBC)
            Else
                funExecutaSQLEx(" UPDATE DORVOLIXTipoTextoJuridico SET DsTpTextoJuridico = 'Lei de Criação' WHERE cdTpTextoJuridico = 11", 512, glbDatabaseEmpresaODBC)
            End If
        End If

        snpWork.Close()
    End Sub

    Private Sub AjustaDeParaDORVOLIXTpCargo()
        ' Moves all DORVOLIXTipoCargoTC rows from code 9 to 7 in one statement, but only while
        ' DORVOLIXTpCargo holds 7 'Outros'; otherwise no row changes. On a second run no row still
        ' has code 9, so nothing happens.
        locSQL = "
UPDATE DORVOLIXTipoCargoTC SET
	cdTpCargoTC = 7
WHERE cdTpCargoTC = 9
  AND EXISTS(SELECT TOP 1 1 
             FROM DORVOLIXTpCargo
			 WHERE cdTpCargo = 7
			   AND dsTpCargo = 'Outros')"

        funExecutaSQLEx(locSQL, 512, glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' Returns True when no row in parTabela has parCod in parCampoCod, and False when at least one
    ''' does. Table and column names are interpolated into the SQL as given, so callers pass fixed
    ''' identifiers.
    ''' </summary>
    Private Function VerificarExisteCodigoTabelas(parTabela As String, parCampoCod As String, parCod As Short) As Boolean
        Try
            funConsultaSQLEx($" 
SELECT {parCampoCod} FROM {parTabela}
WHERE {parCampoCod} = {parCod} ", 512, glbDatabaseEmpresaODBC, snpWork)

            If snpWork.EOF Then
                Return True
            End If
        Finally
            ' Finally closes snpWork whether the query returns rows, returns none or throws.
            snpWork.Close()
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Reads every row of parTabela and deletes each code outside the range kept for that table. A
    ''' table name not listed in the Select Case is read but left unchanged.
    ''' </summary>
    Private Sub VerificarItensNaoUtilizadosTCE2021(parTabela As String, parCampoCod As String)
        Try
            funConsultaSQLEx($" 
SELECT * FROM {parTabela}", 512, glbDatabaseEmpresaODBC, snpWork)

            Select Case parTabela
                Case "DORVOLIXTipoNaturezaTextoJuridico"
                    While Not snpWork.EOF
                        ' Keeps codes 1 through 14 and 99. For example, 0, 15 and 50 are deleted,
                        ' while 14 and 99 stay. VB's And does not short-circuit, so both range
                        ' comparisons are evaluated for each row.
                        If Not (snpWork(parCampoCod).Value > 0 And snpWork(parCampoCod).Value < 15) And snpWork(parCampoCod).Value <> 99 Then
                            ' CShort throws OverflowException for a code above 32767; the Finally
                            ' block still closes snpWork.
                            RemoverItemsNaoUtilizadoTCE2021(parTabela, parCampoCod, CShort(snpWork(parCampoCod).Value))
                        End If

                        snpWork.MoveNext()
                    End While

                Case "DORVOLIXTipoTextoJuridico"
                    While Not snpWork.EOF
                        ' Keeps codes below 13, which still includes 11 and 12 as set by
                        ' AjustaDeParaDORVOLIXTipoTextoJuridico.
                        If Not (snpWork(parCampoCod).Value < 13) Then
                            RemoverItemsNaoUtilizadoTCE2021(parTabela, parCampoCod, CShort(snpWork(parCampoCod).Value))
                        End If

                        snpWork.MoveNext()
                    End While

                Case "DORVOLIXTpCargo"
                    While Not snpWork.EOF
                        ' Keeps codes below 8, so code 9 is deleted here even if
                        ' RemoveRegistroDORVOLIXTpCargo left it because its description differed.
                        If Not (snpWork(parCampoCod).Value < 8) Then
                            RemoverItemsNaoUtilizadoTCE2021(parTabela, parCampoCod, CShort(snpWork(parCampoCod).Value))
                        End If

                        snpWork.MoveNext()
                    End While

                Case "DORVOLIXMeioComunicacao"
                    While Not snpWork.EOF
                        ' Keeps codes below 13, which still includes 11 and 12 inserted in
                        ' AjustarTabelasFENRETEC_2021.
                        If Not (snpWork(parCampoCod).Value < 13) Then
                            RemoverItemsNaoUtilizadoTCE2021(parTabela, parCampoCod, CShort(snpWork(parCampoCod).Value))
                        End If

                        snpWork.MoveNext()
                    End While
            End Select

        Finally
            ' Runs even when a DELETE inside the loop throws, so snpWork is never left open for
            ' the next query.
            snpWork.Close()
        End Try
    End Sub

    Private Sub RemoverItemsNaoUtilizadoTCE2021(parTabela As String, parCampoCod As String, parCod As Short)
        ' Deletes every row with that code without checking its description, unlike
        ' RemoveRegistroDORVOLIXTpCargo.
        funExecutaSQLEx($" DELETE FROM {parTabela} WHERE {parCampoCod} = {parCod}", 512, glbDatabaseEmpresaODBC)
    End Sub

    Private Sub InserirEscolaridadeTCE(codigo As Integer, descricao As String)
        ' The INSERT names no columns, so the values fill cdEscolaridadeTC and then
        ' dsEscolaridadeTC in table column order. The primary key rejects a repeated code.
        funExecutaSQLEx($"INSERT INTO DORVOLIXEscolaridade VALUES({codigo}, '{Replace(descricao, "'", "''")}')", 128, glbDatabaseEmpresaODBC)
    End Sub

    Private Sub CriarTabelaDORVOLIXEscolaridade()
        ' Codes 1 to 5 are seeded only in the guarded block right after creation, because
        ' InserirEscolaridadeTCE does no duplicate check of its own.
        If AuditaBaseDados("GP", "DORVOLIXEscolaridade", "", " ", 0) = 0 Then
            funExecutaSQLEx("CREATE TABLE DORVOLIXEscolaridade(
                    cdEscolaridadeTC SMALLINT NOT NULL,
                    dsEscolaridadeTC VARCHAR(150),
                    CONSTRAINT PK_DORVOLIXEscolaridade_cdEscolaridadeTC PRIMARY KEY (cdEscolaridadeTC)
                    );", 128, glbDatabaseEmpresaODBC)
            InserirEscolaridadeTCE(1, "Fundamental - Incompleto (4º ou 5º série/ano)")
            InserirEscolaridadeTCE(2, "Fundamental - Completo")
            InserirEscolaridadeTCE(3, "Médio - Completo")
            InserirEscolaridadeTCE(4, "Superior - Completo")
            InserirEscolaridadeTCE(5, "Pós-graduação - Completo (quando for exigido como habilitação para ingresso no cargo pós-graduação)")
        End If
    End Sub

    Private Sub CriarTabelaDORVOLIXConcursoPublico()
        ' IdConcursoPublico is both the primary key and a foreign key to CONC_CONCURSO(ID). Each
        ' concurso can therefore have at most one row here, only existing concursos can be
        ' flagged, and CONC_CONCURSO must exist first.
        If AuditaBaseDados("GP", "DORVOLIX_ConcursoPublico", "", " ", 0) = 0 Then
            funExecutaSQLEx("
CREATE TABLE DORVOLIX_ConcursoPublico(
	IdConcursoPublico INT NOT NULL,
	ProntoParaEnvioAoTce BIT,
	CONSTRAINT PK_DORVOLIX_ConcursoPublico PRIMARY KEY (IdConcursoPublico),
	CONSTRAINT FK_DORVOLIX_ConcursoPublico_IdConcursoPublico FOREIGN KEY (IdConcursoPublico) REFERENCES CONC_CONCURSO(ID)
)", 128, glbDatabaseEmpresaODBC)
        End If
    End Sub

    Private Sub CriarTabelaEspelhamentoEventoVerba()
        ' UId defaults to NEWID(), so inserts may omit it. No constraint covers EventoUId together
        ' with cdVerba, so one event can map to several verbas.
        If AuditaBaseDados("GP", "DORVOLIX_EVENTOVERBA", "", " ", 0) = 0 Then
            ' ON DELETE CASCADE removes these mapping rows when their DORVOLIX_EVENTOS row is deleted.
            ' DORVOLIX_EVENTOS must exist before this table is created.
            funExecutaSQLEx("
CREATE TABLE DORVOLIX_EVENTOVERBA(
UId UNIQUEIDENTIFIER NOT NULL CONSTRAINT DF_DORVOLIX_EVENTOVERBA_UID DEFAULT NEWID(),
EventoUId UNIQUEIDENTIFIER NOT NULL,
cdVerba INT NOT NULL,
CONSTRAINT PK_DORVOLIX_EVENTOVERBA PRIMARY KEY (UId),
CONSTRAINT FK_DORVOLIX_EVENTOVERBA_EventouUId FOREIGN KEY (EventoUId) REFERENCES DORVOLIX_EVENTOS(UId) ON DELETE CASCADE
)", 512, glbDatabaseEmpresaODBC)
        End If
    End Sub

End Class
