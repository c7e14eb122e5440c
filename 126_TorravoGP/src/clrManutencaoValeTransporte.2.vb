' Builds a per-contract work table from Funcionario under the caller's selection, then rewrites
' its location, cargo, function, bond, functional group, branch, salary and contract-situation
' columns from history and movement tables. The only routine here runs a fixed chain of SQL
' statements through supCreateRecordset, and each step reads what the previous ones left in the
' target table, so their order decides which source wins. Intermediate values are staged in
' short-lived tables keyed by cdMatricula and sqContrato. Each staged table is copied into the
' target and dropped before the next one is built. The filter taken from dadosSelecaoFuncionario
' is rebuilt into every staging query. Option Strict Off lets the Object table-name parameters go
' straight into String.Format and Trim$.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports SUConstantes.modGlobaisSQL
Imports System.Data.Odbc
Imports SULibrary.modSUSQL
Imports GP.modTRATADOS
Imports GP.modGlobaisVB6
Imports VBLibrary
Imports SULibrary
Imports GP.modComum

Partial Public Class clrManutencaoValeTransporte
    Inherits SUControlador

    ''' <summary>
    ''' Creates the table named by PTabela and fills it. When pTabela2 is not blank, it is added to
    ''' the FROM list of the first query only. PTabela must not exist yet, because SELECT INTO
    ''' cannot create a table that already exists. When a tested call returns False, control jumps
    ''' to the closing label and every later step is skipped. Steps whose results are not tested let
    ''' the routine carry on regardless. When the routine ends, PTabela is left in place for the
    ''' caller.
    ''' </summary>
    Private Sub subTabWorkFuncionarioCriacao1(ByVal PTabela As Object, ByVal pTabela2 As Object)

        ' Index over SelecaoMatricula. As a Short, it caps the loop at 32767 selected pairs.
        Dim i As Short
        Dim sSql As String
        ' Holds the name of the current staging table and is reused for up to five tables in turn
        ' (WorkSele1 to WorkSele5). Each table is dropped before the variable gets a new name.
        Dim TabWorkSituacaoDemissao As String
        ' Cut-off date for dismissed employees, kept in dd/mm/yyyy here and reformatted to
        ' mm/dd/yyyy each time it is embedded in SQL.
        Dim CondicaoData As String

        ' OR-joined list of matrícula/contract clauses. It is filled and used only when
        ' inOpcaoFiltragem is "M"; otherwise it stays empty and no query reads it.
        Dim vtCondicao As String

        vtCondicao = ""

        ' When dtDe holds a valid date, the cut-off is the first day of its month, so a dtDe on
        ' day 15 of month 03 gives "01/03/" plus its year. Otherwise glbDtRef is used with its own
        ' day kept, not moved to the first of the month.
        If IsDate6(dadosSelecaoFuncionario.dtDe) Then
            CondicaoData = "01/" & Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
        Else
            CondicaoData = Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
        End If

        '-----------------------------------------------
        '   Define o filtro da selecao de Matriculas.
        '-----------------------------------------------
        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M" Then
            ' The selection array is read from index 1 up to its upper bound, so any element at
            ' index 0 takes no part in the filter.
            For i = 1 To UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1)
                ' Each selected pair appends one parenthesised clause followed by " or ". For
                ' matrícula 10 contract 1 and matrícula 20 contract 2, the text becomes "
                ' (…cdMatricula =10 and …sqContrato =1) or  (…cdMatricula =20 and …sqContrato =2)
                ' or ". The values are concatenated without quotes, so both fields must hold plain
                ' numbers for the SQL to parse.
                vtCondicao = vtCondicao & " (funcionario.cdMatricula =" & dadosSelecaoFuncionario.SelecaoMatricula(i).cdMatricula & " and funcionario.sqContrato =" & dadosSelecaoFuncionario.SelecaoMatricula(i).Sqcontrato & ") or "
            Next
            ' Dropping the last three characters removes the "or " after the final clause. The
            ' kept ") " gets one more space, so the text can be wrapped in parentheses after WHERE
            ' or AND. In the example above, the result ends in "=2)  ".
            vtCondicao = Mid(vtCondicao, 1, Len6(vtCondicao) - 3) & " "
        End If

        '-------------------------------------------------------------------

        sSql = String.Format("SELECT DISTINCT 
                funcionario.*
                ,0 AS cdLocalDestino 
            INTO {0} FROM funcionario", PTabela)

        '---------------------------------------
        '   Cria tabela temporária geral.
        '---------------------------------------
        If Trim$(pTabela2) <> vbNullString Then
            ' The extra table is listed after a comma with no join condition, so each Funcionario
            ' row pairs with every one of its rows. DISTINCT over funcionario.* and the constant
            ' folds those pairs back to one row per employee. An empty extra table yields no rows
            ' at all. Only Funcionario columns are selected, so nothing from the extra table
            ' reaches PTabela.
            sSql = sSql & String.Format(", {0}", Trim$(pTabela2))
        End If

        '-------------------------------------------------------------------
        '   Incluir as movimentacoes de "Lotacao" dentro do mes, bem como
        '   conter as movimentacoes das outras tabelas dentro do mes (neste
        '   ultimo caso pode-se usar valores "default").
        '   Se ja se encontrar na tabela, substituir valores pelas movimentacoes?
        '-------------------------------------------------------------------
        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M" Then
            ' Filtering by matrícula takes precedence over the dismissal setting. With "M", listed
            ' contracts are kept even if dismissed, whatever inIncluiDemitidos says. This same
            ' if/elseif pair is repeated for every staging query, so the staging tables see the
            ' same contracts as PTabela.
            sSql = sSql & String.Format(" WHERE ({0})", vtCondicao)
        ElseIf dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N" Then
            ' With inIncluiDemitidos = "N", a contract stays if it has no dtCalcRescisao or one on
            ' or after the cut-off. Because of >=, a rescission on the cut-off day itself still
            ' counts. Any other value of inIncluiDemitidos adds no WHERE, so every Funcionario row
            ' is copied. The literal is sent as mm/dd/yyyy, for example "01/03/…" becomes
            ' "03/01/…", so the server must read string dates in that order.
            sSql = sSql & String.Format(" WHERE (dtCalcRescisao IS NULL OR dtCalcRescisao >= '{0}')", Format6(CondicaoData, "mm/dd/yyyy", 0, 0))
        End If

        ' SELECT INTO creates PTabela with every Funcionario column plus cdLocalDestino, an
        ' integer column seeded with 0 that only the last two statements fill and read. A False
        ' result here ends the routine at once, since every later statement reads or writes
        ' PTabela.
        If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.smForwardOnly, glbPlataforma) Then GoTo dCreateTableWorkFuncionarioCriacao

        sSql = String.Format("ALTER TABLE {0}
	        WITH NOCHECK ADD CONSTRAINT IDX{1} PRIMARY KEY CLUSTERED (
	        		cdMatricula
	        		,sqContrato) ON [PRIMARY]", PTabela, PTabela)
        ' Adds a clustered primary key on cdMatricula and sqContrato, named IDX followed by the
        ' table name. The key requires each pair to appear once, which holds as long as
        ' Funcionario has one row per pair. The result is not tested, so the routine goes on
        ' whether or not the key is added.
        supCreateRecordset(sSql, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.smForwardOnly, glbPlataforma)
        '-------------------------------------------------------------------

        '-------------------------------------------------------------------
        '   Incluir as movimentacoes de "Grupo Funcional" dentro do mes, bem
        '   como conter as movimentacoes das outras tabelas dentro do mes
        '   (neste ultimo caso pode-se usar valores "default").
        '   Se ja se encontrar na tabela, substituir valores pelas movimentacoes?
        '-------------------------------------------------------------------

        If Format6(dadosSelecaoFuncionario.dtAte, "yyyy/mm", 0, 0) < Format6(glbDtRef, "yyyy/mm", 0, 0) Then

            ' The following block runs only when dtAte falls in a month before the reference
            ' month. The "yyyy/mm" strings compare year first and then the zero-padded month, so
            ' text order matches calendar order. For the current or a later month, the values
            ' copied straight from Funcionario are kept for these columns. The staging name is a
            ' fixed prefix plus Timer6() formatted with a six-digit pattern.
            TabWorkSituacaoDemissao = "WorkSele1" & Format6(Timer6(), "000000", 0, 0)

            '---------------------------------------------------
            '   Acerta os campos sem movimentacoes nas tabelas
            '   com as situacoes do funcionario.
            '---------------------------------------------------
            sSql = String.Format("SELECT funcionario.cdmatricula
            	,Funcionario.Sqcontrato
            	,(
            		SELECT HistoricoVinculo.cdVinculoEmpregaticio
            		FROM HistoricoVinculo
            		WHERE HistoricoVinculo.cdmatricula = funcionario.cdmatricula
            			AND HistoricoVinculo.SqContrato = funcionario.SqContrato
            			AND HistoricoVinculo.dtInicio = (
            				SELECT max(dtInicio)
            				FROM HistoricoVinculo AS HV
            				WHERE dtInicio <= '{0}'
            					AND HV.cdmatricula = funcionario.cdmatricula
            					AND HV.SqContrato = funcionario.SqContrato
            				)
            		) AS CdVinculoEmpregaticio
            	,(
            		SELECT HistoricoCargo.CdCargo
            		FROM HistoricoCargo
            		WHERE HistoricoCargo.CdMatricula = funcionario.cdmatricula
            			AND HistoricoCargo.SqContrato = funcionario.SqContrato
            			AND HistoricoCargo.dtHistorico = (
            				SELECT max(dtHistorico)
            				FROM HistoricoCargo AS HC
            				WHERE dtHistorico <= '{1}'
            					AND HC.cdmatricula = funcionario.cdmatricula
            					AND HC.SqContrato = funcionario.SqContrato
            				)
            		) AS CdCargo
            	,(
            		SELECT HistoricoCargo.CdFuncaoCargo
            		FROM HistoricoCargo
            		WHERE HistoricoCargo.CdMatricula = funcionario.cdmatricula
            			AND HistoricoCargo.SqContrato = funcionario.SqContrato
            			AND HistoricoCargo.dtHistorico = (
            				SELECT max(dtHistorico)
            				FROM HistoricoCargo AS HF
            				WHERE dtHistorico <= '{2}'
            					AND HF.cdmatricula = funcionario.cdmatricula
            					AND HF.SqContrato = funcionario.SqContrato
            				)
            		) AS CdFuncaoCargo
            	,(
            		SELECT HistoricoGrupoFuncional.cdGrupoFuncional
            		FROM HistoricoGrupoFuncional
            		WHERE HistoricoGrupoFuncional.CdMatricula = funcionario.cdmatricula
            			AND HistoricoGrupoFuncional.SqContrato = funcionario.SqContrato
            			AND HistoricoGrupoFuncional.dtHistorico = (
            				SELECT max(dtHistorico)
            				FROM HistoricoGrupoFuncional AS HGF
            				WHERE dtHistorico <= '{3}'
            					AND HGF.CdMatricula = funcionario.cdmatricula
            					AND HGF.SqContrato = funcionario.SqContrato
            				)
            		) AS cdGrupoFuncional
            	,(
            		SELECT HistoricoLotacao.cdLocalTransf
            		FROM HistoricoLotacao
            		WHERE HistoricoLotacao.CdMatricula = Funcionario.cdmatricula
            			AND HistoricoLotacao.SqContrato = Funcionario.SqContrato
            			AND HistoricoLotacao.dtTransferencia = (
            				SELECT min(dtTransferencia)
            				FROM HistoricoLotacao AS HL
            				WHERE (HL.dtTransferencia > '{4}')
            					AND (
            						(
            							HL.tpTransferencia = 'L'
            							AND (
            								HL.cdMatricula = Funcionario.cdMatricula
            								AND HL.SqContrato = Funcionario.SqContrato
            								)
            							)
            						OR (
            							HL.tpTransferencia = 'F'
            							AND (
            								HL.cdMatricula = Funcionario.cdMatricula
            								AND HL.SqContrato = Funcionario.SqContrato
            								)
            							)
            						)
            				)
            			AND HistoricoLotacao.tpTransferencia = (
            				SELECT min(tpTransferencia)
            				FROM HistoricoLotacao AS HLT
            				WHERE (HLT.dtTransferencia > '{5}')
            					AND (
            						(
            							HLT.tpTransferencia = 'L'
            							AND (
            								HLT.cdMatricula = Funcionario.cdMatricula
            								AND HLT.SqContrato = Funcionario.SqContrato
            								)
            							)
            						OR (
            							HLT.tpTransferencia = 'F'
            							AND (
            								HLT.cdMatricula = Funcionario.cdMatricula
            								AND HLT.SqContrato = Funcionario.SqContrato
            								)
            							)
            						)
            				)
            		) AS cdLocal
            INTO {6}
            FROM Funcionario ", Format6(If(IsDate6(dadosSelecaoFuncionario.dtAte), dadosSelecaoFuncionario.dtAte, glbDtRef), "mm/dd/yyyy", 0, 0), Format6(If(IsDate6(dadosSelecaoFuncionario.dtAte), dadosSelecaoFuncionario.dtAte, glbDtRef), "mm/dd/yyyy", 0, 0), Format6(If(IsDate6(dadosSelecaoFuncionario.dtAte), dadosSelecaoFuncionario.dtAte, glbDtRef), "mm/dd/yyyy", 0, 0), Format6(If(IsDate6(dadosSelecaoFuncionario.dtAte), dadosSelecaoFuncionario.dtAte, glbDtRef), "mm/dd/yyyy", 0, 0), Format6(DateAdd6("d", -1, DateAdd6("m", 1, String.Format("01/{0}", Format6(If(IsDate6(dadosSelecaoFuncionario.dtDe), dadosSelecaoFuncionario.dtDe, glbDtRef), "mm/yyyy", 0, 0)))), "mm/dd/yyyy", 0, 0), Format6(DateAdd6("d", -1, DateAdd6("m", 1, String.Format("01/{0}", Format6(If(IsDate6(dadosSelecaoFuncionario.dtDe), dadosSelecaoFuncionario.dtDe, glbDtRef), "mm/yyyy", 0, 0)))), "mm/dd/yyyy", 0, 0), TabWorkSituacaoDemissao)


            '-------------------------------------
            '   Constroi o filtro padrao de dados
            '-------------------------------------
            If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M" Then
                ' Per contract, the SELECT above takes bond, cargo, function and functional group
                ' from the history row with the latest date on or before dtAte, or glbDtRef when
                ' dtAte is not a date. Each scalar subquery must find at most one row at that
                ' date; two rows sharing it make SQL Server raise an error for the whole
                ' statement. A contract with no history up to that date gets NULL, which is filled
                ' from Funcionario further down. Here the filter starts with WHERE because the
                ' SELECT has none, and the query text already ends in a space.
                sSql = sSql & String.Format("WHERE ({0})", vtCondicao)
            ElseIf dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N" Then
                sSql = sSql & String.Format("WHERE (dtCalcRescisao IS NULL OR dtCalcRescisao >= '{0}')", Format6(CondicaoData, "mm/dd/yyyy", 0, 0))
            End If

            ' The cdLocal subquery looks at L and F transfers dated strictly after the last day of
            ' dtDe's month, using glbDtRef when dtDe is not a date. It returns cdLocalTransf from
            ' the row whose date is the earliest of those and whose type equals the smallest type
            ' among them; when no row meets both tests, the result is NULL. The last day is built
            ' as "01/mm/yyyy" plus one month minus one day, so month 04 gives 01/05 minus one day,
            ' that is 30/04. ORDER BY only sets the insertion order of the new table.
            sSql = sSql & " ORDER BY Cdmatricula, SqContrato "
            ' Creates the staging table with one row per Funcionario row that passes the filter.
            ' Its result is not tested.
            supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.smForwardOnly, glbPlataforma)

            sSql = String.Format("ALTER TABLE {0}
	            WITH NOCHECK ADD CONSTRAINT IDX{1} PRIMARY KEY CLUSTERED (
			        cdMatricula
			        ,sqContrato)", TabWorkSituacaoDemissao, TabWorkSituacaoDemissao)
            ' Keys the staging table on the same pair as PTabela, so the correlated lookups below
            ' each match a single staged row.
            supCreateRecordset(sSql, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.smForwardOnly, glbPlataforma)

            ' Fallback for missing history. Only rows where CdFuncaoCargo is still NULL take the
            ' contract's current value from Funcionario, and rows that found a history entry are
            ' left alone. Each of the five columns gets its own statement, so a NULL in one column
            ' never affects another.
            sSql = String.Format("UPDATE {0}
            SET {1}.CdFuncaoCargo = (
            		SELECT Funcionario.CdFuncaoCargo
            		FROM Funcionario
            		WHERE Funcionario.cdMatricula = {2}.cdMatricula
            			AND Funcionario.sqContrato = {3}.sqContrato)
            WHERE {4}.CdFuncaoCargo IS NULL", TabWorkSituacaoDemissao, TabWorkSituacaoDemissao, TabWorkSituacaoDemissao, TabWorkSituacaoDemissao, TabWorkSituacaoDemissao)
            ' A False result jumps to the closing label and skips every remaining step, including
            ' the drop of the staging table.
            If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.smForwardOnly, glbPlataforma) Then GoTo dCreateTableWorkFuncionarioCriacao



            ' Same NULL fallback for the cargo, which the history query read from HistoricoCargo,
            ' the same table as the function above.
            sSql = String.Format("UPDATE {0}
            SET {1}.CdCargo = (
            		SELECT Funcionario.cdCargo
            		FROM Funcionario
            		WHERE Funcionario.cdMatricula = {2}.cdMatricula
            			AND Funcionario.sqContrato = {3}.sqContrato)
            WHERE {4}.CdCargo IS NULL", TabWorkSituacaoDemissao, TabWorkSituacaoDemissao, TabWorkSituacaoDemissao, TabWorkSituacaoDemissao, TabWorkSituacaoDemissao)
            If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.smForwardOnly, glbPlataforma) Then GoTo dCreateTableWorkFuncionarioCriacao


            ' Same NULL fallback for the employment bond read from HistoricoVinculo.
            sSql = String.Format("UPDATE {0}
            SET {1}.cdVinculoEmpregaticio = (
            		SELECT Funcionario.cdVinculoEmpregaticio
            		FROM Funcionario
            		WHERE Funcionario.cdMatricula = {2}.cdMatricula
            			AND Funcionario.sqContrato = {3}.sqContrato)
            WHERE {4}.cdVinculoEmpregaticio IS NULL", TabWorkSituacaoDemissao, TabWorkSituacaoDemissao, TabWorkSituacaoDemissao, TabWorkSituacaoDemissao, TabWorkSituacaoDemissao)
            If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.smForwardOnly, glbPlataforma) Then GoTo dCreateTableWorkFuncionarioCriacao

            ' Same NULL fallback for the functional group read from HistoricoGrupoFuncional.
            sSql = String.Format("UPDATE {0}
            SET {1}.cdGrupoFuncional = (
            		SELECT Funcionario.cdGrupoFuncional
            		FROM Funcionario
            		WHERE Funcionario.cdMatricula = {2}.cdMatricula
            			AND Funcionario.sqContrato = {3}.sqContrato)
            WHERE {4}.cdGrupoFuncional IS NULL", TabWorkSituacaoDemissao, TabWorkSituacaoDemissao, TabWorkSituacaoDemissao, TabWorkSituacaoDemissao, TabWorkSituacaoDemissao)
            If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.smForwardOnly, glbPlataforma) Then GoTo dCreateTableWorkFuncionarioCriacao

            ' A NULL cdLocal here means no transfer met both tests after the month's last day, so
            ' the contract keeps Funcionario.cdLocal.
            sSql = String.Format("UPDATE {0}
            SET {1}.cdLocal = (
            		SELECT Funcionario.cdLocal
            		FROM Funcionario
            		WHERE Funcionario.cdMatricula = {2}.cdMatricula
            			AND Funcionario.sqContrato = {3}.sqContrato)
            WHERE {4}.cdLocal IS NULL", TabWorkSituacaoDemissao, TabWorkSituacaoDemissao, TabWorkSituacaoDemissao, TabWorkSituacaoDemissao, TabWorkSituacaoDemissao)
            If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.smForwardOnly, glbPlataforma) Then GoTo dCreateTableWorkFuncionarioCriacao

            '----------------------------------------------------------------
            '   Acerta os campos com movimentacoes nas tabelas com (min).
            '   Se na origem, campo nulo ou com (min), substitui.
            '   Caso contrario, mantem o conteudo preenchido na tabela.
            '----------------------------------------------------------------
            sSql = String.Format("UPDATE {0}
            SET {1}.CdCargo = (
            		SELECT {2}.cdCargo
            		FROM {3}
            		WHERE {4}.cdMatricula = {5}.cdMatricula
            			AND {6}.sqContrato = {7}.sqContrato)", PTabela, PTabela, TabWorkSituacaoDemissao, TabWorkSituacaoDemissao, PTabela, TabWorkSituacaoDemissao, PTabela, TabWorkSituacaoDemissao)
            ' The UPDATE above copies the staged cargo into every PTabela row with no WHERE of its
            ' own. Each PTabela row finds its staged match because both tables are drawn from
            ' Funcionario under the same matrícula or dismissal filter. When pTabela2 was given,
            ' PTabela holds at most the same contracts as the staging table.
            If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.smForwardOnly, glbPlataforma) Then GoTo dCreateTableWorkFuncionarioCriacao

            sSql = String.Format("UPDATE {0}
            SET {1}.CdFuncaoCargo = (
            		SELECT {2}.CdFuncaoCargo
            		FROM {3}
            		WHERE {4}.cdMatricula = {5}.cdMatricula
            			AND {6}.sqContrato = {7}.sqContrato)", PTabela, PTabela, TabWorkSituacaoDemissao, TabWorkSituacaoDemissao, PTabela, TabWorkSituacaoDemissao, PTabela, TabWorkSituacaoDemissao)
            ' Copies the staged function code the same way. After the fallback steps, its value is
            ' either the latest history entry or Funcionario's own value.
            If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.smForwardOnly, glbPlataforma) Then GoTo dCreateTableWorkFuncionarioCriacao

            sSql = String.Format("UPDATE {0}
            SET {1}.cdVinculoEmpregaticio = (
            		SELECT {2}.cdVinculoEmpregaticio
            		FROM {3}
            		WHERE {4}.cdMatricula = {5}.cdMatricula
            			AND {6}.sqContrato = {7}.sqContrato)", PTabela, PTabela, TabWorkSituacaoDemissao, TabWorkSituacaoDemissao, PTabela, TabWorkSituacaoDemissao, PTabela, TabWorkSituacaoDemissao)
            ' Copies the staged employment bond into PTabela by matrícula and contract.
            If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.smForwardOnly, glbPlataforma) Then GoTo dCreateTableWorkFuncionarioCriacao

            sSql = String.Format("UPDATE {0}
            SET {1}.cdGrupoFuncional = (
            		SELECT {2}.cdGrupoFuncional
            		FROM {3}
            		WHERE {4}.cdMatricula = {5}.cdMatricula
            			AND {6}.sqContrato = {7}.sqContrato)", PTabela, PTabela, TabWorkSituacaoDemissao, TabWorkSituacaoDemissao, PTabela, TabWorkSituacaoDemissao, PTabela, TabWorkSituacaoDemissao)
            ' Copies the staged functional group into PTabela by matrícula and contract.
            If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.smForwardOnly, glbPlataforma) Then GoTo dCreateTableWorkFuncionarioCriacao

            sSql = String.Format("UPDATE {0}
            SET {1}.cdLocal = (
            		SELECT {2}.cdLocal
            		FROM {3}
            		WHERE {4}.cdMatricula = {5}.cdMatricula
            			AND {6}.sqContrato = {7}.sqContrato)", PTabela, PTabela, TabWorkSituacaoDemissao, TabWorkSituacaoDemissao, PTabela, TabWorkSituacaoDemissao, PTabela, TabWorkSituacaoDemissao)
            ' Copies the staged location into PTabela. This is the value the MovimentoFuncao block
            ' and the cdLocalCCheque step may later overwrite.
            If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.smForwardOnly, glbPlataforma) Then GoTo dCreateTableWorkFuncionarioCriacao

            ' Drops the first staging table before its name variable is reused for the branch
            ' lookup.
            sSql = String.Format("DROP TABLE {0}", TabWorkSituacaoDemissao)
            If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.smForwardOnly, glbPlataforma) Then GoTo dCreateTableWorkFuncionarioCriacao

            '-------------------------------------------------------------------
            '   Incluir as movimentacoes de "Filial" dentro do mes, bem como
            '   conter as movimentacoes das outras tabelas dentro do mes (neste
            '   ultimo caso pode-se usar valores "default").
            '   Se ja se encontrar na tabela, substituir valores pelas movimentacoes?
            '-------------------------------------------------------------------

            TabWorkSituacaoDemissao = "WorkSele2" & Format6(Timer6(), "000000", 0, 0)
            ' The branch lookup mirrors the location rule but uses max in both subqueries. It
            ' takes cdFilialTransf from the L or F transfer with the latest date after the last
            ' day of dtDe's month, provided that row's type equals the largest type among those
            ' later transfers. Both date placeholders receive the same last-day literal, built as
            ' above.
            sSql = String.Format("SELECT 
            	funcionario.cdmatricula
            	,Funcionario.Sqcontrato
            	,(
            		SELECT HistoricoLotacao.cdFilialTransf
            		FROM HistoricoLotacao
            		WHERE HistoricoLotacao.CdMatricula = Funcionario.cdmatricula
            			AND HistoricoLotacao.SqContrato = Funcionario.SqContrato
            			AND HistoricoLotacao.dtTransferencia = (
            				SELECT max(dtTransferencia)
            				FROM HistoricoLotacao AS HF
            				WHERE (HF.dtTransferencia > '{0}')
            					AND (
            						(
            							HF.tpTransferencia = 'L'
            							AND (
            								HF.cdMatricula = Funcionario.cdMatricula
            								AND HF.SqContrato = Funcionario.SqContrato
            								)
            							)
            						OR (
            							HF.tpTransferencia = 'F'
            							AND (
            								HF.cdMatricula = Funcionario.cdMatricula
            								AND HF.SqContrato = Funcionario.SqContrato
            								)
            							)
            						)
            				)
            			AND HistoricoLotacao.TPTransferencia = (
            				SELECT max(TPTransferencia)
            				FROM HistoricoLotacao AS HFT
            				WHERE (HFT.dtTransferencia > '{1}')
            					AND (
            						(
            							HFT.tpTransferencia = 'L'
            							AND (
            								HFT.cdMatricula = Funcionario.cdMatricula
            								AND HFT.SqContrato = Funcionario.SqContrato
            								)
            							)
            						OR (
            							HFT.tpTransferencia = 'F'
            							AND (
            								HFT.cdMatricula = Funcionario.cdMatricula
            								AND HFT.SqContrato = Funcionario.SqContrato
            								)
            							)
            						)
            				)
            		) AS cdFilial
            INTO {2}
            FROM Funcionario", Format6(DateAdd6("d", -1, DateAdd6("m", 1, String.Format("01/{0}", Format6(If(IsDate6(dadosSelecaoFuncionario.dtDe), dadosSelecaoFuncionario.dtDe, glbDtRef), "mm/yyyy", 0, 0)))), "mm/dd/yyyy", 0, 0), Format6(DateAdd6("d", -1, DateAdd6("m", 1, String.Format("01/{0}", Format6(If(IsDate6(dadosSelecaoFuncionario.dtDe), dadosSelecaoFuncionario.dtDe, glbDtRef), "mm/yyyy", 0, 0)))), "mm/dd/yyyy", 0, 0), TabWorkSituacaoDemissao)


            '-------------------------------------
            '   Constroi o filtro padrao de dados
            '-------------------------------------
            If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M" Then
                ' The leading space is needed here because this query text ends directly after
                ' "FROM Funcionario".
                sSql = sSql & String.Format(" WHERE ({0})", vtCondicao)
            ElseIf dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N" Then
                sSql = sSql & String.Format(" WHERE (dtCalcRescisao IS NULL OR dtCalcRescisao >= '{0}')", Format6(CondicaoData, "mm/dd/yyyy", 0, 0))
            End If

            ' Sets only the insertion order of the new staging table; the columns are qualified
            ' with the source table name.
            sSql = sSql & " ORDER BY Funcionario.Cdmatricula,Funcionario.SqContrato "
            ' Creates the branch staging table. Its result is not tested, like the other creation
            ' steps.
            supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.smForwardOnly, glbPlataforma)

            sSql = String.Format("ALTER TABLE {0}
            	WITH NOCHECK ADD CONSTRAINT IDX{1} PRIMARY KEY CLUSTERED (
            			cdMatricula
            			,sqContrato)", TabWorkSituacaoDemissao, TabWorkSituacaoDemissao)
            ' Same clustered key on matrícula and contract as the other staging tables.
            supCreateRecordset(sSql, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.smForwardOnly, glbPlataforma)

            ' Unlike the earlier fallbacks, a branch of 0 is treated as missing as well as a NULL
            ' one. Both cases take Funcionario.cdFilial, so a transfer row holding 0 never blanks
            ' the branch.
            sSql = String.Format("UPDATE {0}
            SET {1}.cdFilial = (
            		SELECT Funcionario.cdFilial
            		FROM Funcionario
            		WHERE Funcionario.cdMatricula = {2}.cdMatricula
            			AND Funcionario.sqContrato = {3}.sqContrato)
            WHERE {4}.cdFilial IS NULL
            	OR {5}.cdFilial = 0", TabWorkSituacaoDemissao, TabWorkSituacaoDemissao, TabWorkSituacaoDemissao, TabWorkSituacaoDemissao, TabWorkSituacaoDemissao, TabWorkSituacaoDemissao)
            If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.smForwardOnly, glbPlataforma) Then GoTo dCreateTableWorkFuncionarioCriacao

            ' Copies the staged branch into every PTabela row by matrícula and contract, with no
            ' WHERE, as the earlier copies do.
            sSql = String.Format("UPDATE {0}
            SET {1}.cdFilial = (
            		SELECT {2}.cdFilial
            		FROM {3}
            		WHERE {4}.cdMatricula = {5}.cdMatricula
            			AND {6}.sqContrato = {7}.sqContrato)", PTabela, PTabela, TabWorkSituacaoDemissao, TabWorkSituacaoDemissao, PTabela, TabWorkSituacaoDemissao, PTabela, TabWorkSituacaoDemissao)
            If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.smForwardOnly, glbPlataforma) Then GoTo dCreateTableWorkFuncionarioCriacao

            ' Drops the branch staging table. This ends the block that runs only for past months.
            sSql = String.Format("DROP TABLE {0}", TabWorkSituacaoDemissao)
            If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.smForwardOnly, glbPlataforma) Then GoTo dCreateTableWorkFuncionarioCriacao
        End If

        '-------------------------------------------------------------------
        '   Incluir as movimentacoes de "Cargo/Funcao" dentro do mes, bem
        '   como conter as movimentacoes das outras tabelas dentro do mes
        '   (neste ultimo caso pode-se usar valores "default").
        '   Se ja se encontrar na tabela, substituir valores pelas movimentacoes?
        '-------------------------------------------------------------------
        If dadosSelecaoFuncionario.inFuncao Then

            '-------------------------------------------------
            '   Acerta os campos com movimentacoes existentes
            '   nas tabelas com (max).
            '   Se na origem, nulo ou com (max), substitui.
            '   Caso contrario, mantem o conteudo preenchido
            '   na tabela.
            '-------------------------------------------------

            TabWorkSituacaoDemissao = "WorkSele3" & Format6(Timer6(), "000000", 0, 0)

            ' This block runs only when inFuncao is set, whatever month dtAte is in, and after the
            ' history block, so its values win over it. A contract is staged only if a
            ' MovimentoFuncao period, DtInicio to DtFim, covers dtDe or dtAte, each falling back
            ' to glbDtRef when it is not a date. Among the covering movements, the one with the
            ' latest DtInicio supplies local, cargo and function; the cargo is taken from its
            ' cdFuncao column. BETWEEN is inclusive, so a movement ending on dtDe counts. A
            ' movement lying wholly between the two dates covers neither of them and is ignored.
            sSql = String.Format("SELECT 
                	funcionario.cdmatricula
                	,Funcionario.Sqcontrato
                	,(
                		SELECT MovimentoFuncao.cdLocal
                		FROM MovimentoFuncao
                		WHERE MovimentoFuncao.CdMatricula = Funcionario.cdmatricula
                			AND MovimentoFuncao.SqContrato = Funcionario.SqContrato
                			AND MovimentoFuncao.DtInicio = (
                				SELECT max(DtInicio)
                				FROM MovimentoFuncao AS MF
                				WHERE (
                						(
                							'{0}' BETWEEN MF.DtInicio
                								AND MF.DtFim
                							)
                						OR (
                							'{1}' BETWEEN MF.DtInicio
                								AND MF.DtFim
                							)
                						)
                					AND (
                						MF.cdMatricula = Funcionario.cdMatricula
                						AND MF.SqContrato = Funcionario.SqContrato
                						)
                				)
                		) AS cdLocalMov
                	,(
                		SELECT MovimentoFuncao.cdFuncao
                		FROM MovimentoFuncao
                		WHERE MovimentoFuncao.CdMatricula = Funcionario.cdmatricula
                			AND MovimentoFuncao.SqContrato = Funcionario.SqContrato
                			AND MovimentoFuncao.DtInicio = (
                				SELECT max(DtInicio)
                				FROM MovimentoFuncao AS MFC
                				WHERE (
                						(
                							'{2}' BETWEEN MFC.DtInicio
                								AND MFC.DtFim
                							)
                						OR (
                							'{3}' BETWEEN MFC.DtInicio
                								AND MFC.DtFim
                							)
                						)
                					AND (
                						MFC.cdMatricula = Funcionario.cdMatricula
                						AND MFC.SqContrato = Funcionario.SqContrato
                						)
                				)
                		) AS cdCargoMov
                	,(
                		SELECT MovimentoFuncao.CdFuncaoCargo
                		FROM MovimentoFuncao
                		WHERE MovimentoFuncao.CdMatricula = Funcionario.cdmatricula
                			AND MovimentoFuncao.SqContrato = Funcionario.SqContrato
                			AND MovimentoFuncao.DtInicio = (
                				SELECT max(DtInicio)
                				FROM MovimentoFuncao AS MFF
                				WHERE (
                						(
                							'{4}' BETWEEN MFF.DtInicio
                								AND MFF.DtFim
                							)
                						OR (
                							'{5}' BETWEEN MFF.DtInicio
                								AND MFF.DtFim
                							)
                						)
                					AND (
                						MFF.cdMatricula = Funcionario.cdMatricula
                						AND MFF.SqContrato = Funcionario.SqContrato
                						)
                				)
                		) AS CdFuncaoCargoMov
                INTO {6}
                FROM Funcionario
                WHERE EXISTS (
                		SELECT MovimentoFuncao.cdMatricula
                		FROM MovimentoFuncao
                		WHERE MovimentoFuncao.CdMatricula = Funcionario.cdmatricula
                			AND MovimentoFuncao.SqContrato = Funcionario.SqContrato
                			AND (
                				(
                					'{7}' BETWEEN MovimentoFuncao.DtInicio
                						AND MovimentoFuncao.DtFim
                					)
                				OR (
                					'{8}' BETWEEN MovimentoFuncao.DtInicio
                						AND MovimentoFuncao.DtFim
                					)
                				)
                			AND (
                				MovimentoFuncao.cdMatricula = Funcionario.cdMatricula
                				AND MovimentoFuncao.SqContrato = Funcionario.SqContrato
                				)
                		)", Format6(If(IsDate6(dadosSelecaoFuncionario.dtDe), dadosSelecaoFuncionario.dtDe, glbDtRef), "mm/dd/yyyy", 0, 0), Format6(If(IsDate6(dadosSelecaoFuncionario.dtAte), dadosSelecaoFuncionario.dtAte, glbDtRef), "mm/dd/yyyy", 0, 0), Format6(If(IsDate6(dadosSelecaoFuncionario.dtDe), dadosSelecaoFuncionario.dtDe, glbDtRef), "mm/dd/yyyy", 0, 0), Format6(If(IsDate6(dadosSelecaoFuncionario.dtAte), dadosSelecaoFuncionario.dtAte, glbDtRef), "mm/dd/yyyy", 0, 0), Format6(If(IsDate6(dadosSelecaoFuncionario.dtDe), dadosSelecaoFuncionario.dtDe, glbDtRef), "mm/dd/yyyy", 0, 0), Format6(If(IsDate6(dadosSelecaoFuncionario.dtAte), dadosSelecaoFuncionario.dtAte, glbDtRef), "mm/dd/yyyy", 0, 0), TabWorkSituacaoDemissao, Format6(If(IsDate6(dadosSelecaoFuncionario.dtDe), dadosSelecaoFuncionario.dtDe, glbDtRef), "mm/dd/yyyy", 0, 0), Format6(If(IsDate6(dadosSelecaoFuncionario.dtAte), dadosSelecaoFuncionario.dtAte, glbDtRef), "mm/dd/yyyy", 0, 0))


            '-------------------------------------
            '   Constroi o filtro padrao de dados
            '-------------------------------------
            If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M" Then
                ' The filter is joined with AND because this SELECT already ends in WHERE EXISTS.
                ' It applies the same matrícula or dismissal rule as PTabela.
                sSql = sSql & String.Format(" AND ({0})", vtCondicao)
            ElseIf dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N" Then
                sSql = sSql & String.Format(" AND (dtCalcRescisao IS NULL OR dtCalcRescisao >= '{0}')", Format6(CondicaoData, "mm/dd/yyyy", 0, 0))
            End If


            ' Unqualified names resolve to Funcionario, the only table in this FROM.
            sSql = sSql & " ORDER BY Cdmatricula,SqContrato "
            ' Creates the movement staging table holding only contracts with a covering movement.
            ' Its result is not tested.
            supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.smForwardOnly, glbPlataforma)

            sSql = String.Format("ALTER TABLE {0}
	            WITH NOCHECK ADD CONSTRAINT IDX{1} PRIMARY KEY CLUSTERED (
	            		cdMatricula
	            		,sqContrato)", TabWorkSituacaoDemissao, TabWorkSituacaoDemissao)
            ' Same clustered key on matrícula and contract as PTabela, so each EXISTS and lookup
            ' below hits at most one staged row.
            supCreateRecordset(sSql, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.smForwardOnly, glbPlataforma)

            ' The EXISTS test limits this overwrite to PTabela rows that have a staged movement.
            ' Contracts without a covering movement keep whatever cargo the history or Funcionario
            ' steps left.
            sSql = String.Format("UPDATE {0}
                SET {1}.CdCargo = (
                		SELECT {2}.cdCargoMov
                		FROM {3}
                		WHERE {4}.cdMatricula = {5}.cdMatricula
                			AND {6}.sqContrato = {7}.sqContrato)
                WHERE EXISTS (
                		SELECT cdMatricula
                		FROM {8}
                		WHERE {9}.cdMatricula = {10}.cdMatricula
                			AND {11}.sqContrato = {12}.sqContrato)", PTabela, PTabela, TabWorkSituacaoDemissao, TabWorkSituacaoDemissao, PTabela, TabWorkSituacaoDemissao, PTabela, TabWorkSituacaoDemissao, TabWorkSituacaoDemissao, PTabela, TabWorkSituacaoDemissao, PTabela, TabWorkSituacaoDemissao)
            If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.smForwardOnly, glbPlataforma) Then GoTo dCreateTableWorkFuncionarioCriacao

            ' Same limited overwrite for the function code, taken from the same latest covering
            ' movement.
            sSql = String.Format("UPDATE {0}
                SET {1}.CdFuncaoCargo = (
                		SELECT {2}.cdFuncaoCargoMov
                		FROM {3}
                		WHERE {4}.cdMatricula = {5}.cdMatricula
                			AND {6}.sqContrato = {7}.sqContrato)
                WHERE EXISTS (
                		SELECT cdMatricula
                		FROM {8}
                		WHERE {9}.cdMatricula = {10}.cdMatricula
                			AND {11}.sqContrato = {12}.sqContrato)", PTabela, PTabela, TabWorkSituacaoDemissao, TabWorkSituacaoDemissao, PTabela, TabWorkSituacaoDemissao, PTabela, TabWorkSituacaoDemissao, TabWorkSituacaoDemissao, PTabela, TabWorkSituacaoDemissao, PTabela, TabWorkSituacaoDemissao)
            If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.smForwardOnly, glbPlataforma) Then GoTo dCreateTableWorkFuncionarioCriacao

            ' The movement's location replaces the one set by the lotação history or taken from
            ' Funcionario. Only contracts present in the staging table are touched.
            sSql = String.Format("UPDATE {0}
                SET {1}.cdLocal = (
                		SELECT {2}.cdLocalMov
                		FROM {3}
                		WHERE {4}.cdMatricula = {5}.cdMatricula
                			AND {6}.sqContrato = {7}.sqContrato)
                WHERE EXISTS (
                		SELECT cdMatricula
                		FROM {8}
                		WHERE {9}.cdMatricula = {10}.cdMatricula
                			AND {11}.sqContrato = {12}.sqContrato)", PTabela, PTabela, TabWorkSituacaoDemissao, TabWorkSituacaoDemissao, PTabela, TabWorkSituacaoDemissao, PTabela, TabWorkSituacaoDemissao, TabWorkSituacaoDemissao, PTabela, TabWorkSituacaoDemissao, PTabela, TabWorkSituacaoDemissao)
            If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.smForwardOnly, glbPlataforma) Then GoTo dCreateTableWorkFuncionarioCriacao


            ' Drops the movement staging table before the name is reused for the salary fields.
            sSql = String.Format("DROP TABLE {0}", TabWorkSituacaoDemissao)
            If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.smForwardOnly, glbPlataforma) Then GoTo dCreateTableWorkFuncionarioCriacao

            '-------------------------------------------------
            '   Acerta os campos com movimentacoes nas tabelas
            '   com (min).
            '   Se na origem, nulo ou com (min), substitui.
            '   Caso contrario, mantem o conteudo preenchido
            '   na tabela.
            '-------------------------------------------------

            TabWorkSituacaoDemissao = "WorkSele4" & Format6(Timer6(), "000000", 0, 0)

            ' The second movement staging table uses the same covering-movement rule and latest
            ' DtInicio. It carries the salary structure, the salary grade group and the two range
            ' sequence numbers. Each field has its own subquery but the same selection, so all
            ' four come from the same movement row whenever one DtInicio is latest.
            sSql = String.Format("SELECT funcionario.cdmatricula
                	,Funcionario.Sqcontrato
                	,(
                		SELECT MovimentoFuncao.CdEstruturaSalarial
                		FROM MovimentoFuncao
                		WHERE MovimentoFuncao.CdMatricula = Funcionario.cdmatricula
                			AND MovimentoFuncao.SqContrato = Funcionario.SqContrato
                			AND MovimentoFuncao.DtInicio = (
                				SELECT max(DtInicio)
                				FROM MovimentoFuncao AS MFE
                				WHERE (
                						(
                							'{0}' BETWEEN MFE.DtInicio
                								AND MFE.DtFim
                							)
                						OR (
                							'{1}' BETWEEN MFE.DtInicio
                								AND MFE.DtFim
                							)
                						)
                					AND (
                						MFE.cdMatricula = Funcionario.cdMatricula
                						AND MFE.SqContrato = Funcionario.SqContrato
                						)
                				)
                		) AS CdEstruturaSalarial
                	,(
                		SELECT MovimentoFuncao.cdGrupoFaixaSalarial
                		FROM MovimentoFuncao
                		WHERE MovimentoFuncao.CdMatricula = Funcionario.cdmatricula
                			AND MovimentoFuncao.SqContrato = Funcionario.SqContrato
                			AND MovimentoFuncao.DtInicio = (
                				SELECT max(DtInicio)
                				FROM MovimentoFuncao AS MFG
                				WHERE (
                						(
                							'{2}' BETWEEN MFG.DtInicio
                								AND MFG.DtFim
                							)
                						OR (
                							'{3}' BETWEEN MFG.DtInicio
                								AND MFG.DtFim
                							)
                						)
                					AND (
                						MFG.cdMatricula = Funcionario.cdMatricula
                						AND MFG.SqContrato = Funcionario.SqContrato
                						)
                				)
                		) AS cdGrupoFaixaSalarial
                	,(
                		SELECT MovimentoFuncao.nrSequenciaFaixa
                		FROM MovimentoFuncao
                		WHERE MovimentoFuncao.CdMatricula = Funcionario.cdmatricula
                			AND MovimentoFuncao.SqContrato = Funcionario.SqContrato
                			AND MovimentoFuncao.DtInicio = (
                				SELECT max(DtInicio)
                				FROM MovimentoFuncao AS MFS
                				WHERE (
                						(
                							'{4}' BETWEEN MFS.DtInicio
                								AND MFS.DtFim
                							)
                						OR (
                							'{5}' BETWEEN MFS.DtInicio
                								AND MFS.DtFim
                							)
                						)
                					AND (
                						MFS.cdMatricula = Funcionario.cdMatricula
                						AND MFS.SqContrato = Funcionario.SqContrato
                						)
                				)
                		) AS nrSequenciaFaixa
                	,(
                		SELECT MovimentoFuncao.nrSequenciaFaixaLimite
                		FROM MovimentoFuncao
                		WHERE MovimentoFuncao.CdMatricula = Funcionario.cdmatricula
                			AND MovimentoFuncao.SqContrato = Funcionario.SqContrato
                			AND MovimentoFuncao.DtInicio = (
                				SELECT max(DtInicio)
                				FROM MovimentoFuncao AS MFSL
                				WHERE (
                						(
                							'{6}' BETWEEN MFSL.DtInicio
                								AND MFSL.DtFim
                							)
                						OR (
                							'{7}' BETWEEN MFSL.DtInicio
                								AND MFSL.DtFim
                							)
                						)
                					AND (
                						MFSL.cdMatricula = Funcionario.cdMatricula
                						AND MFSL.SqContrato = Funcionario.SqContrato
                						)
                				)
                		) AS nrSequenciaFaixaLimite
                INTO {8}
                FROM Funcionario
                WHERE EXISTS (
                		SELECT MovimentoFuncao.cdMatricula
                		FROM MovimentoFuncao
                		WHERE MovimentoFuncao.CdMatricula = Funcionario.cdmatricula
                			AND MovimentoFuncao.SqContrato = Funcionario.SqContrato
                			AND (
                				(
                					'{9}' BETWEEN MovimentoFuncao.DtInicio
                						AND MovimentoFuncao.DtFim
                					)
                				OR (
                					'{10}' BETWEEN MovimentoFuncao.DtInicio
                						AND MovimentoFuncao.DtFim
                					)
                				)
                			AND (
                				MovimentoFuncao.cdMatricula = Funcionario.cdMatricula
                				AND MovimentoFuncao.SqContrato = Funcionario.SqContrato
                				)
                		)", Format6(If(IsDate6(dadosSelecaoFuncionario.dtDe), dadosSelecaoFuncionario.dtDe, glbDtRef), "mm/dd/yyyy", 0, 0), Format6(If(IsDate6(dadosSelecaoFuncionario.dtAte), dadosSelecaoFuncionario.dtAte, glbDtRef), "mm/dd/yyyy", 0, 0), Format6(If(IsDate6(dadosSelecaoFuncionario.dtDe), dadosSelecaoFuncionario.dtDe, glbDtRef), "mm/dd/yyyy", 0, 0), Format6(If(IsDate6(dadosSelecaoFuncionario.dtAte), dadosSelecaoFuncionario.dtAte, glbDtRef), "mm/dd/yyyy", 0, 0), Format6(If(IsDate6(dadosSelecaoFuncionario.dtDe), dadosSelecaoFuncionario.dtDe, glbDtRef), "mm/dd/yyyy", 0, 0), Format6(If(IsDate6(dadosSelecaoFuncionario.dtAte), dadosSelecaoFuncionario.dtAte, glbDtRef), "mm/dd/yyyy", 0, 0), Format6(If(IsDate6(dadosSelecaoFuncionario.dtDe), dadosSelecaoFuncionario.dtDe, glbDtRef), "mm/dd/yyyy", 0, 0), Format6(If(IsDate6(dadosSelecaoFuncionario.dtAte), dadosSelecaoFuncionario.dtAte, glbDtRef), "mm/dd/yyyy", 0, 0), TabWorkSituacaoDemissao, Format6(If(IsDate6(dadosSelecaoFuncionario.dtDe), dadosSelecaoFuncionario.dtDe, glbDtRef), "mm/dd/yyyy", 0, 0), Format6(If(IsDate6(dadosSelecaoFuncionario.dtAte), dadosSelecaoFuncionario.dtAte, glbDtRef), "mm/dd/yyyy", 0, 0))

            '-------------------------------------
            '   Constroi o filtro padrao de dados
            '-------------------------------------
            If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M" Then
                ' Joined with AND for the same reason as before; the matrícula list or the
                ' dismissal cut-off limits the staged contracts.
                sSql = sSql & String.Format(" AND ({0})", vtCondicao)
            ElseIf dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N" Then
                sSql = sSql & String.Format(" AND (dtCalcRescisao IS NULL OR dtCalcRescisao >= '{0}')", Format6(CondicaoData, "mm/dd/yyyy", 0, 0))
            End If

            sSql = sSql & " ORDER BY Cdmatricula, SqContrato"
            ' Creates the salary staging table with the same one-row-per-contract shape. Its
            ' result is not tested.
            supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.smForwardOnly, glbPlataforma)
            sSql = String.Format("ALTER TABLE {0}
	            WITH NOCHECK ADD CONSTRAINT IDX{1} PRIMARY KEY CLUSTERED (
	            		cdMatricula
	            		,sqContrato)", TabWorkSituacaoDemissao, TabWorkSituacaoDemissao)
            ' Adds the matrícula/contract key, whose result is also not tested.
            supCreateRecordset(sSql, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.smForwardOnly, glbPlataforma)

            ' Salary structure is overwritten only for contracts with a staged row. Contracts with
            ' no covering movement keep their Funcionario value, since no history step touches
            ' these columns.
            sSql = String.Format("UPDATE {0}
                SET {1}.CdEstruturaSalarial = (
                		SELECT {2}.CdEstruturaSalarial
                		FROM {3}
                		WHERE {4}.cdMatricula = {5}.cdMatricula
                			AND {6}.sqContrato = {7}.sqContrato)
                WHERE EXISTS (
                		SELECT cdMatricula
                		FROM {8}
                		WHERE {9}.cdMatricula = {10}.cdMatricula
                			AND {11}.sqContrato = {12}.sqContrato)", PTabela, PTabela, TabWorkSituacaoDemissao, TabWorkSituacaoDemissao, PTabela, TabWorkSituacaoDemissao, PTabela, TabWorkSituacaoDemissao, TabWorkSituacaoDemissao, PTabela, TabWorkSituacaoDemissao, PTabela, TabWorkSituacaoDemissao)
            If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.smForwardOnly, glbPlataforma) Then GoTo dCreateTableWorkFuncionarioCriacao

            ' Same limited overwrite for the salary grade group.
            sSql = String.Format("UPDATE {0}
                SET {1}.cdGrupoFaixaSalarial = (
                		SELECT {2}.cdGrupoFaixaSalarial
                		FROM {3}
                		WHERE {4}.cdMatricula = {5}.cdMatricula
                			AND {6}.sqContrato = {7}.sqContrato)
                WHERE EXISTS (
                		SELECT cdMatricula
                		FROM {8}
                		WHERE {9}.cdMatricula = {10}.cdMatricula
                			AND {11}.sqContrato = {12}.sqContrato)", PTabela, PTabela, TabWorkSituacaoDemissao, TabWorkSituacaoDemissao, PTabela, TabWorkSituacaoDemissao, PTabela, TabWorkSituacaoDemissao, TabWorkSituacaoDemissao, PTabela, TabWorkSituacaoDemissao, PTabela, TabWorkSituacaoDemissao)
            If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.smForwardOnly, glbPlataforma) Then GoTo dCreateTableWorkFuncionarioCriacao

            ' Same limited overwrite for the range sequence number.
            sSql = String.Format("UPDATE {0}
                SET {1}.nrSequenciaFaixa = (
                		SELECT {2}.nrSequenciaFaixa
                		FROM {3}
                		WHERE {4}.cdMatricula = {5}.cdMatricula
                			AND {6}.sqContrato = {7}.sqContrato)
                WHERE EXISTS (
                		SELECT cdMatricula
                		FROM {8}
                		WHERE {9}.cdMatricula = {10}.cdMatricula
	            		    AND {11}.sqContrato = {12}.sqContrato)", PTabela, PTabela, TabWorkSituacaoDemissao, TabWorkSituacaoDemissao, PTabela, TabWorkSituacaoDemissao, PTabela, TabWorkSituacaoDemissao, TabWorkSituacaoDemissao, PTabela, TabWorkSituacaoDemissao, PTabela, TabWorkSituacaoDemissao)
            If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.smForwardOnly, glbPlataforma) Then GoTo dCreateTableWorkFuncionarioCriacao

            ' Same limited overwrite for the range limit sequence number. This is the last write
            ' from the salary staging table.
            sSql = String.Format("UPDATE {0}
                SET {1}.nrSequenciaFaixaLimite = (
                		SELECT {2}.nrSequenciaFaixaLimite
                		FROM {3}
                		WHERE {4}.cdMatricula = {5}.cdMatricula
                			AND {6}.sqContrato = {7}.sqContrato)
                WHERE EXISTS (
                		SELECT cdMatricula
                		FROM {8}
                		WHERE {9}.cdMatricula = {10}.cdMatricula
                			AND {11}.sqContrato = {12}.sqContrato)", PTabela, PTabela, TabWorkSituacaoDemissao, TabWorkSituacaoDemissao, PTabela, TabWorkSituacaoDemissao, PTabela, TabWorkSituacaoDemissao, TabWorkSituacaoDemissao, PTabela, TabWorkSituacaoDemissao, PTabela, TabWorkSituacaoDemissao)
            If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.smForwardOnly, glbPlataforma) Then GoTo dCreateTableWorkFuncionarioCriacao

            ' Drops the salary staging table before the contract-situation pass.
            sSql = String.Format("DROP TABLE {0}", TabWorkSituacaoDemissao)
            If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.smForwardOnly, glbPlataforma) Then GoTo dCreateTableWorkFuncionarioCriacao

            '-------------------------------------------------
            '   Acerta os campos com movimentacoes nas tabelas
            '   com (max+estados).
            '   Se na origem, nulo ou com (max+estados), substitui.
            '   Caso contrario, mantem o conteudo preenchido
            '   na tabela.
            '-------------------------------------------------

            TabWorkSituacaoDemissao = "WorkSele5" & Format6(Timer6(), "000000", 0, 0)

            ' The third movement staging table uses the same covering rule and carries only
            ' CdSituacaoContrato from the movement with the latest DtInicio.
            sSql = String.Format("SELECT funcionario.cdmatricula
                	,Funcionario.Sqcontrato
                	,(
                		SELECT MovimentoFuncao.CdSituacaoContrato
                		FROM MovimentoFuncao
                		WHERE MovimentoFuncao.CdMatricula = Funcionario.cdmatricula
                			AND MovimentoFuncao.SqContrato = Funcionario.SqContrato
                			AND MovimentoFuncao.DtInicio = (
                				SELECT max(DtInicio)
                				FROM MovimentoFuncao AS MFE
                				WHERE (
                						(
                							'{0}' BETWEEN MFE.DtInicio
                								AND MFE.DtFim
                							)
                						OR (
                							'{1}' BETWEEN MFE.DtInicio
                								AND MFE.DtFim
                							)
                						)
                					AND (
                						MFE.cdMatricula = Funcionario.cdMatricula
                						AND MFE.SqContrato = Funcionario.SqContrato
                						)
                				)
                		) AS CdSituacaoContrato
                INTO {2}
                FROM Funcionario
                WHERE EXISTS (
                		SELECT MovimentoFuncao.cdMatricula
                		FROM MovimentoFuncao
                		WHERE MovimentoFuncao.CdMatricula = Funcionario.cdmatricula
                			AND MovimentoFuncao.SqContrato = Funcionario.SqContrato
                			AND (
                				(
                					'{3}' BETWEEN MovimentoFuncao.DtInicio
                						AND MovimentoFuncao.DtFim
                					)
                				OR (
                					'{4}' BETWEEN MovimentoFuncao.DtInicio
                						AND MovimentoFuncao.DtFim
                					)
                				)
                			AND (
                				MovimentoFuncao.cdMatricula = Funcionario.cdMatricula
                				AND MovimentoFuncao.SqContrato = Funcionario.SqContrato
                				)
                		)", Format6(If(IsDate6(dadosSelecaoFuncionario.dtDe), dadosSelecaoFuncionario.dtDe, glbDtRef), "mm/dd/yyyy", 0, 0), Format6(If(IsDate6(dadosSelecaoFuncionario.dtAte), dadosSelecaoFuncionario.dtAte, glbDtRef), "mm/dd/yyyy", 0, 0), TabWorkSituacaoDemissao, Format6(If(IsDate6(dadosSelecaoFuncionario.dtDe), dadosSelecaoFuncionario.dtDe, glbDtRef), "mm/dd/yyyy", 0, 0), Format6(If(IsDate6(dadosSelecaoFuncionario.dtAte), dadosSelecaoFuncionario.dtAte, glbDtRef), "mm/dd/yyyy", 0, 0))

            '-------------------------------------
            '   Constroi o filtro padrao de dados
            '-------------------------------------
            If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M" Then
                ' Joined with AND, as in the other EXISTS-based staging queries.
                sSql = sSql & String.Format(" AND ({0})", vtCondicao)
            ElseIf dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N" Then
                sSql = sSql & String.Format(" AND (dtCalcRescisao IS NULL OR dtCalcRescisao >= '{0}')", Format6(CondicaoData, "mm/dd/yyyy", 0, 0))
            End If

            sSql = sSql & " ORDER BY Cdmatricula,SqContrato "
            ' Creates the contract-situation staging table. Its result is not tested.
            supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.smForwardOnly, glbPlataforma)

            sSql = String.Format("ALTER TABLE {0}
	            WITH NOCHECK ADD CONSTRAINT IDX{1} PRIMARY KEY CLUSTERED (
	            		cdMatricula
	            		,sqContrato)", TabWorkSituacaoDemissao, TabWorkSituacaoDemissao)
            ' Same clustered key, so the update below matches one staged row per contract.
            supCreateRecordset(sSql, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.smForwardOnly, glbPlataforma)

            ' Contract situation is replaced only for contracts that have a covering movement. All
            ' other rows keep the value copied from Funcionario.
            sSql = String.Format("UPDATE {0}
                SET {1}.CdSituacaoContrato = (
                		SELECT {2}.CdSituacaoContrato
                		FROM {3}
                		WHERE {4}.cdMatricula = {5}.cdMatricula
                			AND {6}.sqContrato = {7}.sqContrato)
                WHERE EXISTS (
                		SELECT cdMatricula
                		FROM {8}
                		WHERE {9}.cdMatricula = {10}.cdMatricula
                			AND {11}.sqContrato = {12}.sqContrato)", PTabela, PTabela, TabWorkSituacaoDemissao, TabWorkSituacaoDemissao, PTabela, TabWorkSituacaoDemissao, PTabela, TabWorkSituacaoDemissao, TabWorkSituacaoDemissao, PTabela, TabWorkSituacaoDemissao, PTabela, TabWorkSituacaoDemissao)
            If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.smForwardOnly, glbPlataforma) Then GoTo dCreateTableWorkFuncionarioCriacao

            ' Drops the last staging table. This closes the inFuncao block.
            sSql = String.Format("DROP TABLE {0}", TabWorkSituacaoDemissao)
            If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.smForwardOnly, glbPlataforma) Then GoTo dCreateTableWorkFuncionarioCriacao

        End If

        '----------------------------------------------------------------
        '   Considera o lotacional de contra-cheque.
        '----------------------------------------------------------------
        If dadosSelecaoFuncionario.inConsideraLocalCCheque Then
            ' When inConsideraLocalCCheque is set, cdLocalCCheque replaces cdLocal for contracts
            ' whose value is above 0. The step runs after the history and movement steps, so it
            ' overrides both. Its result is not tested.
            sSql = String.Format("UPDATE {0}
                SET {1}.cdLocal = (
                		SELECT Funcionario.cdLocalCCheque
                		FROM Funcionario
                		WHERE (
                				Funcionario.cdMatricula = {2}.cdMatricula
                				AND Funcionario.sqContrato = {3}.sqContrato
                				)
                			AND Funcionario.cdLocalCCheque > 0)", PTabela, PTabela, PTabela, PTabela)
            supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.smForwardOnly, glbPlataforma)
        End If

        ' Fills cdLocalDestino from LOCAL for rows whose cdLocal exists there. Rows with a cdLocal
        ' missing from LOCAL keep the seeded 0 because of the IN test, and the next statement
        ' leaves them alone. The result is not tested.
        sSql = String.Format("UPDATE {0}
            SET {1}.cdLocalDestino = (
            		SELECT LOCAL.cdLocalDestino
            		FROM LOCAL
            		WHERE {2}.cdLocal = LOCAL.cdLocal)
            WHERE {3}.cdLocal IN (
            		SELECT cdLocal
            		FROM LOCAL)", PTabela, PTabela, PTabela, PTabela)
        supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.smForwardOnly, glbPlataforma)

        ' Redirects a location to its destination, so cdLocal 5 whose LOCAL row has cdLocalDestino
        ' 9 becomes 9. A destination of 0 or NULL leaves 5 in place. Only one step is followed:
        ' the destination's own cdLocalDestino is not applied. Because this runs last, it acts on
        ' whichever cdLocal the earlier steps left.
        sSql = String.Format("UPDATE {0}
            SET cdLocal = cdLocalDestino
            WHERE cdLocalDestino > 0", PTabela)
        ' The last tested call, whose False and True results both lead to the closing label.
        If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.smForwardOnly, glbPlataforma) Then GoTo dCreateTableWorkFuncionarioCriacao

' Common exit for every tested failure and for the normal path. No cleanup runs here.
dCreateTableWorkFuncionarioCriacao:

    End Sub

End Class
