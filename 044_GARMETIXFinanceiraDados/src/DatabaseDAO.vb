Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils.FormatacaoStrings
Imports SULibrary
Imports SULibrary.modSUSQL
Imports VBLibrary

''' <summary>
''' Builds SQL text for SQL Server metadata queries and schema changes and runs it through the sup*
''' helpers on the given DAODatabase. Table, column, type and expression arguments go into the SQL
''' as given, so callers must pass text that is valid in that position.
''' </summary>
Public Class DatabaseDAO
    Implements IDatabaseDAO

#Region "Arrays de tabelas"
    'Listas de tabelas do sistema que nao serão criadas
    Private ListaTabelasArquitura() As String = {"'RegraHistorico'", "'PermissaoNegada'", "'Usuario'", "'PARAMETROS'", "'VersoesSistema'", "'PermissaoGravacaoExclusao'", "'Log'", "'EquivalenciaFontesImpressora'",
       "'ParametrosRelatorio'", "'ColunasRelatorio'", "'ParametrosRelatorioPCL'", "'ImpressoraPCL'", "'CTRLMULTIUSUARIO'", "'ProgramaExtern'",
       "'GrupoUsuarios'", "'HorarioAcesso'", "'Impressora'", "'GrupoUsuarios_Usuario'", "'AutorizacaoTemporaria'", "'AutorizacaoTemporaria_Usuario'",
       "'AutorizacaoTemporaria_Menu'", "'PersonalizacaoBarraBotoes'", "'FD_FormataCampoQuery'", "'FD_FormataDocumento'", "'FD_FormataDocumentoCampoQuery'", "'FD_FormataDocumentoQuery'", "'FD_FormataQuery'", "'FD_TipoDocumento'",
       "'ConsultaCustomizada'", "'ParametrosIntegracao'", "'FD_FormataArquivo'", "'Regra'", "'RegraIntegridade'", "'Chamada'", "'Argument'",
       "'ChamadaArgument'", "'MR_Comando'", "'MR_ComandoArgumento'", "'ConexaoSistema'", "'Argumento'", "'ChamadaArgumento'", "'ProgramaExterno'"}

    ''' <summary>
    ''' Each entry carries its own single quotes because it is pasted straight into the SQL. Exact
    ''' names go into the NOT IN lists; patterns with % go into the NOT LIKE lists.
    ''' </summary>
    Private ListaTabelasDesconsideraAoCriarBase() As String = {"'DevReportCategorias'", "'DevReportRelatorios'", "'sysdiagrams'", "'dtproperties'", "'MOVIMENTOBKP_203590'", "'DoctosEmpenhoBK'"}

    'Pega tabelas jaltenor para ser padronizada canoncos
    Private ListaTabelasJALTENOR() As String = {"'DIRETORIOSISTEMA'", "'DoctosEmpenho'", "'EmpenhosAnulados'", "'MovtoItemRecACP'", "'NiveisTCE'", "'SubempenhosAnulados'"}

    'Tabelas de usuários criadas pela jaltenor a serem padronizadas
    Private ListaTabelasUsuarioJALTENOR() As String = {"'MetaFiscal%'"}

    'Tabelas de usuários criadas pela telvilin a serem padronizadas
    Private ListaTabelasUsuarioTELVILIN() As String = {"'MovimentoContabilMesSIGFIS%'",
                                                   "'MovimentoEncerramentoSIGFIS%'",
                                                   "'RJ_AlteracaoOrc%'",
                                                   "'RJ_DOTACOES%'",
                                                   "'EmpenhosEmitidos%'",
                                                   "'EmpenhosAnulados%'",
                                                   "'EmpenhosPagosAcum%'",
                                                   "'EmpenhosPagos%'"}

    'Tabelas de usuários criadas pela melviren a serem padronizadas
    Private ListaTabelasMELVIREN() As String = {"'TCEPR_CadastroSecretario'"}

    Private ListaTabelasPrecisamSerTratadas() As String = {"'RESERVATEMPORARIA'", "'PPAUnidadeGestoraConsulta'", "'DoctosEmpenho'", "'NiveisTCE'", "'RECEITASREALIZADASREL'", "'EmpenhosDiferenca'", "'UNIDADEGESTORATEMP'"}

    'Tabelas que não são tratadas em testes nem nos pontos
    Private ListaTabelasUsuarioADesconsiderar() As String = {
        "'EmpenhosPagos%'",
        "'ACUMULADOCONSOL%'",
        "'USUARIO%'",
        "'Resumo%'",
        "'TMP%'",
        "'TEMP%'",
        "'QueryDespesaT%'",
        "'%BKP'",
        "'TAB01SIOPE%'",
        "'TAB01SIOPS%'",
        "'SU\_%' ESCAPE '\'"
    }

    'Tabelas colunas que não devem ser padronizadas ainda . Preciso de tempo para avaliar melhor os casos
    Private ListaTabelaEColunaAIgnorar() As (String, String) = {("'PPARetencao'", "'cdUnidadeGestora'")}

#End Region

    ''' <summary>
    ''' Implementação do método IDisposable apenas para chamar o Garbage Collector do VB
    ''' Não deve ser removido.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' This instance holds no unmanaged resources; the call only tells the runtime to skip its
        ' finalization.
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Obtém a lista de tabela/coluna do sistema
    ''' </summary>
    ''' <param name="parDatabase">Connection para o Banco de Dados</param>
    ''' <returns>Lista de tabela/coluna do sistema</returns>
    Public Function ObterInformacaoTabelaColunaBase(parDatabase As DAODatabase) As List(Of TabelaColunaDTO) Implements IDatabaseDAO.ObterInformacaoTabelaColunaBase
        Dim stringSQL As AutoStringBuilder = ""
        stringSQL &= "SELECT UPPER(C.TABLE_NAME) AS TABLE_NAME, UPPER(C.COLUMN_NAME) AS COLUMN_NAME, "
        ' Every parenthesis is stripped from the default text, so ((0)) becomes 0 and ('N')
        ' becomes 'N' with its quotes kept. That is the form AtribuiValorDefaultAColumn and
        ' AtribuiValorACampoNulo insert as given. Parentheses of function calls go too:
        ' (getdate()) becomes getdate.
        stringSQL &= "       REPLACE(REPLACE(C.COLUMN_DEFAULT, '(', ''), ')', '') AS COLUMN_DEFAULT, C.IS_NULLABLE, C.DATA_TYPE, "
        stringSQL &= "       Case "
        stringSQL &= "          when C.DATA_TYPE = 'int' or C.DATA_TYPE = 'money' or C.DATA_TYPE = 'decimal' or C.DATA_TYPE = 'smallint' or C.DATA_TYPE = 'tinyint' "
        stringSQL &= "            or C.DATA_TYPE = 'float' or C.DATA_TYPE = 'real' or C.DATA_TYPE = 'bigint' "
        ' DETALHES_COLUNA is "precision|radix" for numeric types and "max length|octet length" for
        ' character and image types. It is the datetime precision for dates, empty for bit, and
        ' 'Necessário tratamento' for any other type, such as nvarchar. For example, int gives
        ' "10|10", float gives "53|2", varchar(50) gives "50|50" and varchar(max) gives "-1|-1".
        ' decimal(18,2) gives "18|10", so scale is not compared.
        stringSQL &= "	             then CAST(C.NUMERIC_PRECISION AS VARCHAR(30)) + '|' + CAST(C.NUMERIC_PRECISION_RADIX AS VARCHAR(30)) "
        stringSQL &= "          when C.DATA_TYPE = 'varchar' or C.DATA_TYPE = 'text' or C.DATA_TYPE = 'char' or C.DATA_TYPE = 'ntext' "
        stringSQL &= "	             then CAST(C.CHARACTER_MAXIMUM_LENGTH AS VARCHAR(30)) + '|' + CAST(C.CHARACTER_OCTET_LENGTH AS VARCHAR(30)) "
        stringSQL &= "          when C.DATA_TYPE = 'image' "
        stringSQL &= "	             then CAST(C.CHARACTER_MAXIMUM_LENGTH AS VARCHAR(30)) + '|' + CAST(C.CHARACTER_OCTET_LENGTH AS VARCHAR(30)) "
        stringSQL &= "          when C.DATA_TYPE = 'datetime' or C.DATA_TYPE = 'smalldatetime' or C.DATA_TYPE = 'date' "
        stringSQL &= "	             then CAST(C.DATETIME_PRECISION  AS VARCHAR(30)) "
        stringSQL &= "          when C.DATA_TYPE = 'bit' "
        stringSQL &= "	             then '' "
        stringSQL &= "          else "
        stringSQL &= "              'Necessário tratamento' "
        stringSQL &= "       End DETALHES_COLUNA "
        stringSQL &= "  FROM INFORMATION_SCHEMA.COLUMNS C, "
        stringSQL &= "       INFORMATION_SCHEMA.TABLES T "
        stringSQL &= " WHERE C.TABLE_NAME = T.TABLE_NAME AND T.TABLE_TYPE <> 'VIEW'  "
        ' Two parentheses open here. The inner group closes after the NOT LIKE filters and the
        ' outer one after the OR branches, so the ORs stay under the view filter. The opening ''
        ' lets every list entry be appended as ", name" without treating the first one separately.
        stringSQL &= "   And ( ( C.TABLE_NAME Not In (''"
        For Each Tabela As String In ListaTabelasDesconsideraAoCriarBase
            stringSQL &= $", {Tabela}"
        Next
        For Each Tabela As String In ListaTabelasArquitura
            stringSQL &= $", {Tabela}"
        Next
        For Each Tabela As String In ListaTabelasJALTENOR
            stringSQL &= $", {Tabela}"
        Next
        For Each Tabela As String In ListaTabelasMELVIREN
            stringSQL &= $", {Tabela}"
        Next
        For Each Tabela As String In ListaTabelasPrecisamSerTratadas
            stringSQL &= $", {Tabela}"
        Next

        For Each TabelaColuna In ListaTabelaEColunaAIgnorar
            stringSQL &= $", {TabelaColuna.Item1}"
        Next

        stringSQL &= "   )"
        'Ignora tabelas com essa nomenclatura
        For Each TabelaUsuario As String In ListaTabelasUsuarioJALTENOR
            stringSQL &= $" AND C.TABLE_NAME NOT LIKE {TabelaUsuario}"
        Next
        For Each TabelaUsuario As String In ListaTabelasUsuarioTELVILIN
            stringSQL &= $" AND C.TABLE_NAME NOT LIKE {TabelaUsuario}"
        Next
        ' Each entry follows NOT LIKE verbatim, which is why one can carry its own ESCAPE clause,
        ' as 'SU\_%' does to match a literal underscore. Such an entry would break a NOT IN list.
        For Each TabelaUsuario As String In ListaTabelasUsuarioADesconsiderar
            stringSQL &= $" AND C.TABLE_NAME NOT LIKE {TabelaUsuario}"
        Next
        stringSQL &= " ) "

        ' Tables in ListaTabelaEColunaAIgnorar are already excluded by name in the NOT IN list, so
        ' this OR branch is their only way back in, returning every column except the listed one.
        ' With ('PPARetencao', 'cdUnidadeGestora'), all PPARetencao columns except
        ' cdUnidadeGestora come back. The NOT LIKE filters above do not apply to this branch.
        For Each TabelaColuna In ListaTabelaEColunaAIgnorar
            stringSQL &= $" OR (C.TABLE_NAME = {TabelaColuna.Item1} AND C.COLUMN_NAME <> {TabelaColuna.Item2})"
        Next
        stringSQL &= " ) "

        stringSQL &= " ORDER BY C.TABLE_NAME, C.COLUMN_NAME "

        Return supEnumeraSQL(Of TabelaColunaDTO)(stringSQL, 512, parDatabase).ToList
    End Function

    ''' <summary>
    ''' Obtém a lista de constraints da base
    ''' </summary>
    ''' <param name="parDatabase">Connection para o Banco de Dados</param>
    ''' <returns>Lista de constraints da base</returns>
    Public Function ObterConstraintsBase(parDatabase As DAODatabase) As List(Of ConstraintsDTO) Implements IDatabaseDAO.ObterConstraintsBase
        Dim stringSQL As AutoStringBuilder = ""
        stringSQL &= "SELECT UPPER(CTU.TABLE_NAME) TABLE_NAME, "
        ' Constraint names that SQL Server generated are replaced by a fixed label, so databases
        ' can be compared without their random suffixes. A name counts as generated when the
        ' sysconstraints status has bit 0x20000 set, or when it contains "__" followed by the
        ' first five characters of the parent table. For example, PK__Empenhos__3213E83F on table
        ' Empenhos matches '%\_\_Empen%'. ESCAPE makes the underscores literal; otherwise each
        ' would match any single character.
        stringSQL &= "       UPPER(IIF(SC.status & 0x20000 > 0 OR OBJECT_NAME(O.object_id) LIKE '%\_\_' + LEFT(OBJECT_NAME(O.parent_object_id),5) + '%' ESCAPE '\', "
        stringSQL &= "           'Nome Gerado Automaticamente', "
        stringSQL &= "           CTU.CONSTRAINT_NAME)) AS CONSTRAINT_NAME, "
        ' Column lists are sorted by name, not by key order, so composite keys compare equal
        ' whatever their declaration order. STUFF removes only the leading comma, so the result
        ' keeps a leading space: columns B and A give " A, B". Lists longer than 1000 characters
        ' are cut off by the cast.
        stringSQL &= "       UPPER(CAST(STUFF(( SELECT ', ' + C.COLUMN_NAME "
        stringSQL &= "                      FROM INFORMATION_SCHEMA.CONSTRAINT_COLUMN_USAGE C "
        stringSQL &= "	                    WHERE C.CONSTRAINT_NAME = CTU.CONSTRAINT_NAME "
        stringSQL &= "	                    ORDER BY C.COLUMN_NAME "
        stringSQL &= "	                      FOR XML PATH('')), 1, 1, '') AS VARCHAR(1000))) as col, "
        stringSQL &= "       TC.CONSTRAINT_TYPE, "
        ' For foreign keys this yields text such as "TABELA: EMPENHOS - COLUNAS : CDA, CDB ON
        ' DELETE CASCADE", with referenced columns in column id order. Only action 1 (CASCADE) is
        ' reported, so SET NULL and SET DEFAULT look the same as NO ACTION. Other constraint types
        ' get an empty string.
        stringSQL &= "       UPPER(IIF(TC.CONSTRAINT_TYPE = 'FOREIGN KEY', 'TABELA: ' + OBJECT_NAME(FK.referenced_object_id) "
        stringSQL &= "                                             + ' - COLUNAS :' + CAST(STUFF(( SELECT ', ' + COL_NAME(FKC.referenced_object_id, FKC.referenced_column_id) "
        stringSQL &= "                                                                               FROM sys.foreign_key_columns FKC "
        stringSQL &= "	                                                                             WHERE FK.OBJECT_ID = FKC.constraint_object_id "
        stringSQL &= "	                                                                          ORDER BY FKC.referenced_column_id "
        stringSQL &= "	                                                                            FOR XML PATH('')), 1, 1, '') AS VARCHAR(1000)), '') "
        stringSQL &= "	                                            + IIF(FK.delete_referential_action = 1, ' ON DELETE CASCADE ', '') "
        stringSQL &= "	                                            + IIF(FK.update_referential_action = 1, ' ON UPDATE CASCADE ', '')) AS FK_REFERENCES "
        stringSQL &= "  FROM INFORMATION_SCHEMA.CONSTRAINT_TABLE_USAGE CTU "
        stringSQL &= "  JOIN INFORMATION_SCHEMA.TABLE_CONSTRAINTS TC ON TC.CONSTRAINT_NAME = CTU.CONSTRAINT_NAME "
        stringSQL &= "  JOIN sys.objects O ON OBJECT_NAME(O.object_id) = CTU.CONSTRAINT_NAME "
        stringSQL &= "  JOIN sys.sysconstraints SC ON O.object_id = SC.constid "
        stringSQL &= "  LEFT JOIN sys.foreign_keys FK ON FK.name = CTU.CONSTRAINT_NAME "
        ' Unlike the column query, this one does not exclude tables in ListaTabelaEColunaAIgnorar,
        ' so all of their constraints are returned.
        stringSQL &= " WHERE CTU.TABLE_NAME NOT IN (''"
        For Each Tabela As String In ListaTabelasDesconsideraAoCriarBase
            stringSQL &= $", {Tabela}"
        Next
        For Each Tabela As String In ListaTabelasArquitura
            stringSQL &= $", {Tabela}"
        Next
        For Each Tabela As String In ListaTabelasJALTENOR
            stringSQL &= $", {Tabela}"
        Next
        For Each Tabela As String In ListaTabelasMELVIREN
            stringSQL &= $", {Tabela}"
        Next
        For Each Tabela As String In ListaTabelasPrecisamSerTratadas
            stringSQL &= $", {Tabela}"
        Next
        stringSQL &= "   )"
        'Ignora tabelas com essa nomenclatura
        For Each TabelaUsuario As String In ListaTabelasUsuarioJALTENOR
            stringSQL &= $" AND CTU.TABLE_NAME NOT LIKE {TabelaUsuario}"
        Next
        For Each TabelaUsuario As String In ListaTabelasUsuarioTELVILIN
            stringSQL &= $" AND CTU.TABLE_NAME NOT LIKE {TabelaUsuario}"
        Next
        For Each TabelaUsuario As String In ListaTabelasUsuarioADesconsiderar
            stringSQL &= $" AND CTU.TABLE_NAME NOT LIKE {TabelaUsuario}"
        Next
        ' Every non-aggregated expression in the SELECT draws on these columns, so any column
        ' added to the SELECT must be added here as well.
        stringSQL &= " GROUP BY CTU.TABLE_NAME, CTU.CONSTRAINT_NAME, TC.CONSTRAINT_TYPE, O.parent_object_id, O.type, O.object_id, SC.status, FK.referenced_object_id, FK.delete_referential_action, FK.update_referential_action, FK.OBJECT_ID "
        stringSQL &= " ORDER BY TABLE_NAME, CTU.CONSTRAINT_NAME, col, CONSTRAINT_TYPE "

        Return supEnumeraSQL(Of ConstraintsDTO)(stringSQL, 512, parDatabase).ToList
    End Function

    ''' <summary>
    ''' Testa se existem foreign keys quebradas em relação às constraints.
    ''' </summary>
    Public Function VerificaForeignKeyQuebrada(parTabela As String, parColuna As String, parTabelaDestina As String, parColunaDestina As String, parDatabase As DAODatabase) As Boolean Implements IDatabaseDAO.VerificaForeignKeyQuebrada
        Dim stringSQL As AutoStringBuilder
        ' Source and destination columns are paired by position after splitting on commas, so both
        ' lists must be in the same order. Fewer destination entries than source entries throws
        ' IndexOutOfRangeException. With "cdA, cdB" and "cdX, cdY", the join is B.cdX = A.cdA AND
        ' B.cdY = A.cdB.
        Dim ListaColunas() As String = parColuna.Split(",")
        Dim ListaColunasDestina() As String = parColunaDestina.Split(",")
        stringSQL = $"SELECT 1 FROM {parTabela}  A "
        stringSQL &= $"   LEFT JOIN {parTabelaDestina} B ON "
        For i As Integer = 0 To ListaColunas.Count - 1
            If (i > 0) Then
                stringSQL &= " AND "
            End If
            stringSQL &= $" B.{Trim(ListaColunasDestina(i))} = A.{Trim(ListaColunas(i))} "
        Next
        ' A source row counts as orphaned when it finds no match and its first column is not null;
        ' NULLs in the other key columns are not tested. Returns True when at least one such row
        ' exists.
        stringSQL &= $"       WHERE B.{ListaColunasDestina(0)} IS NULL AND A.{Trim(ListaColunas(0))} IS NOT NULL "
        Return supExisteSQL(stringSQL, 512, parDatabase)
    End Function

    ''' <summary>
    ''' Testa se existem registros que violam a constraint informada.
    ''' </summary>
    Public Function VerificaConstraintQuebrada(parTabela As String, parCondicao As String, parTipo As String, parDatabase As DAODatabase) As Boolean Implements IDatabaseDAO.VerificaConstraintQuebrada
        Dim stringSQL As AutoStringBuilder

        If parTipo = "CHECK" Then
            stringSQL = $"SELECT 1 FROM {parTabela} "
            ' Rows whose condition is unknown because of a NULL are not returned, matching how SQL
            ' Server accepts such rows under a CHECK constraint.
            stringSQL &= $" WHERE NOT ({parCondicao})"

            Return supExisteSQL(stringSQL, 512, parDatabase)
        ElseIf parTipo = "UNIQUE" OrElse parTipo = "PRIMARY KEY" Then
            ' Any group holding more than one row means duplicate keys. NULLs group together, so
            ' two NULLs in a UNIQUE column also count, just as SQL Server's UNIQUE constraint
            ' rejects them.
            stringSQL = $"SELECT COUNT(1) FROM {parTabela} "
            stringSQL &= $" GROUP BY {parCondicao} "
            stringSQL &= " HAVING COUNT(1) > 1 "

            Return supExisteSQL(stringSQL, 512, parDatabase)
        End If

        ' Any other type, FOREIGN KEY included, is reported as not broken; foreign keys are tested
        ' by VerificaForeignKeyQuebrada.
        Return False
    End Function

    ''' <summary>
    ''' Verifica se existe a constraint
    ''' </summary>
    ''' <param name="parNmConstraint">Nome da constraint</param>
    ''' <param name="parDatabase">Database</param>
    ''' <returns>True se existir a constraint. False, se constraint não existir</returns>
    Public Function ExisteConstraint(parNmConstraint As String, parDatabase As DAODatabase) As Boolean Implements IDatabaseDAO.ExisteConstraint
        Dim stringSQL As String
        stringSQL = $"SELECT 1 FROM sysconstraints WHERE constid = OBJECT_ID({fugAjustaConsultaSQLComString(parNmConstraint)}) "
        Return supExisteSQL(stringSQL, 512, parDatabase)
    End Function

    ''' <summary>
    ''' Verifica se existe o índice
    ''' </summary>
    ''' <param name="parNmConstraint">Nome do índice</param>
    ''' <param name="parDatabase">Database</param>
    ''' <returns>True se existir o índice. False, se índice não existir</returns>
    Public Function ExisteIndex(parNmConstraint As String, parDatabase As DAODatabase) As Boolean Implements IDatabaseDAO.ExisteIndex
        Dim stringSQL As String

        ' Index names are unique only within a table, so a same-named index on any table makes
        ' this True. Indexes behind PRIMARY KEY and UNIQUE constraints are found here too.
        stringSQL = $" SELECT 1 FROM SYS.INDEXES WHERE NAME = {fugAjustaConsultaSQLComString(parNmConstraint)} "
        Return supExisteSQL(stringSQL, 512, parDatabase)
    End Function

    ''' <summary>
    ''' Consulta se existe a tabela na base
    ''' </summary>
    ''' <param name="parnmTabela">Tabela para ser feita a consulta</param>
    ''' <param name="parDatabase">Database</param>
    ''' <returns>True, se existir a tabela. Do contrário, false</returns>
    Public Function ExisteTabela(parnmTabela As String, parDatabase As DAODatabase) As Boolean Implements IDatabaseDAO.ExisteTabela
        Dim stringSQL As String
        ' XTYPE 'U' counts only user tables; a view or other object with this name yields False.
        stringSQL = $"SELECT id FROM SYSOBJECTS WHERe XTYPE = 'U' AND name = {fugAjustaConsultaSQLComString(parnmTabela)}"
        Return supExisteSQL(stringSQL, 512, parDatabase)
    End Function

    ''' <summary>
    ''' Drop constraint de uma tabela
    ''' </summary>
    ''' <param name="parTabela">Tabela a ter a Constraint dropada</param>
    ''' <param name="parNomeConstraint">Nome da constraint</param>
    ''' <param name="parDatabase">Database</param>
    Public Function DropConstraint(parTabela As String, parNomeConstraint As String, parDatabase As DAODatabase) As Boolean Implements IDatabaseDAO.DropConstraint
        Dim stringSQL As String
        ' The constraint name is bracketed here but the table name is inserted as given, so
        ' parTabela must already be valid as an identifier.
        stringSQL = $"  ALTER TABLE {parTabela} DROP CONSTRAINT [{parNomeConstraint}] "
        Return supExecutaSQL(stringSQL, 512, parDatabase)
    End Function

    ''' <summary>
    ''' Drop index de uma tabela
    ''' </summary>
    ''' <param name="parTabela">Tabela a ter o Index dropado</param>
    ''' <param name="parNomeIndex">Nome do índice</param>
    ''' <param name="parDatabase">Database</param>
    Public Function DropIndex(parTabela As String, parNomeIndex As String, parDatabase As DAODatabase) As Boolean Implements IDatabaseDAO.DropIndex
        Dim stringSQL As String

        stringSQL = $"  DROP INDEX {parNomeIndex} ON {parTabela} "
        Return supExecutaSQL(stringSQL, 512, parDatabase)
    End Function

    ''' <summary>
    ''' Cria uma nova constraint de chave estrangeira para a tabela
    ''' </summary>
    ''' <param name="parNomeConstraint">Nome da Constraint</param>
    ''' <param name="parTabela">Tabela a ser atualizada</param>
    ''' <param name="parColuna">Coluna chave da tabela a ser atualizada</param>
    ''' <param name="parTabelaDestina">Tabela que deve ser relacionada à tabela a ser atualizada</param>
    ''' <param name="parColunaDestina">Coluna da tabela a ser relacionada</param>
    ''' <param name="parComandoCascade">Parametro que configura no sql delete/update cascade</param>
    ''' <param name="parDatabase">database</param>
    Public Function CriaForeignKey(parNomeConstraint As String, parTabela As String, parColuna As String, parTabelaDestina As String,
                                   parColunaDestina As String, parComandoCascade As String, parDatabase As DAODatabase) As Boolean Implements IDatabaseDAO.CriaForeignKey
        Dim stringSQL As String
        ' parComandoCascade is appended as given; an empty string leaves the default NO ACTION
        ' behaviour. Existing rows that break the key make the statement fail, which is what
        ' VerificaForeignKeyQuebrada tests for.
        stringSQL = $"ALTER TABLE {parTabela} ADD Constraint [{parNomeConstraint}] FOREIGN KEY ({parColuna}) REFERENCES " &
                    $"{parTabelaDestina} ({parColunaDestina}) {parComandoCascade}"
        Return supExecutaSQL(stringSQL, 512, parDatabase)
    End Function

    ''' <summary>
    ''' Cria um novo índice não clusterizado para a tabela
    ''' </summary>
    ''' <param name="parTabela">Tabela a ser atualizada</param>
    ''' <param name="parNomeIndex">Parâmetro com o nome do Index</param>
    ''' <param name="parCondicao">Parâmetro com a condição</param>
    ''' <param name="parDatabase">Database</param>
    Public Function AdicionaIndex(parTabela As String, parNomeIndex As String, parCondicao As String, parDatabase As DAODatabase) As Boolean Implements IDatabaseDAO.AdicionaIndex
        Dim stringSQL As String
        ' The table name is bracketed and fixed to the dbo schema here, so parTabela must be a
        ' bare name.
        stringSQL = $"CREATE NONCLUSTERED INDEX [{parNomeIndex}] ON [dbo].[{parTabela}] ({parCondicao})"
        Return supExecutaSQL(stringSQL, 512, parDatabase)
    End Function

    ''' <summary>
    ''' Cria uma nova constraint para a tabela
    ''' </summary>
    ''' <param name="parTabela">Tabela a ser atualizada</param>
    ''' <param name="parNomeConstraint">Parâmetro com o nome da contraint</param>
    ''' <param name="parCondicao">Parâmetro com a condição</param>
    ''' <param name="parTipo">Tipo da constraint</param>
    ''' <param name="parDatabase">Database</param>
    Public Function AdicionaConstraint(parTabela As String, parNomeConstraint As String, parCondicao As String, parTipo As String, parDatabase As DAODatabase) As Boolean Implements IDatabaseDAO.AdicionaConstraint
        Dim stringSQL As String
        ' parTipo is the constraint keyword, such as PRIMARY KEY, UNIQUE or CHECK, and parCondicao
        ' is its column list or check expression; the parentheses are added here. Existing rows
        ' that violate it make the statement fail.
        stringSQL = $"ALTER TABLE {parTabela} ADD CONSTRAINT [{parNomeConstraint}] {parTipo} ({parCondicao})"
        Return supExecutaSQL(stringSQL, 512, parDatabase)
    End Function

    ''' <summary>
    ''' Verifica se existe a coluna da tabela informada
    ''' </summary>
    ''' <param name="parTabela">Tabela a ser consultada</param>
    ''' <param name="parColuna">Coluna a ser validada se existe na tabela informada</param>
    ''' <param name="parDatabase">Database</param>
    ''' <returns>True se existir a coluna para a tabela informada. False, se coluna não existir para a tabela informada.</returns>
    Public Function ExisteColumn(parTabela As String, parColuna As String, parDatabase As DAODatabase) As Boolean Implements IDatabaseDAO.ExisteColumn
        Dim stringSQL As AutoStringBuilder
        stringSQL = " SELECT 1 FROM INFORMATION_SCHEMA.COLUMNS C"
        stringSQL &= $" WHERE C.TABLE_NAME = {fugAjustaConsultaSQLComString(parTabela)} "
        stringSQL &= $"   AND C.COLUMN_NAME = {fugAjustaConsultaSQLComString(parColuna)} "

        Return supExisteSQL(stringSQL, 512, parDatabase)
    End Function

    ''' <summary>
    ''' Drop column de uma tabela
    ''' </summary>
    ''' <param name="parTabela">Tabela o qual deve ter a coluna removida</param>
    ''' <param name="parColuna">Coluna a ser removida</param>
    ''' <param name="parDatabase">Database</param>
    ''' <returns>True, exclusão da coluna realizada com sucesso. Do contrário, False.</returns>
    Public Function DropColumn(parTabela As String, parColuna As String, parDatabase As DAODatabase) As Boolean Implements IDatabaseDAO.DropColumn
        Dim stringSQL As AutoStringBuilder
        stringSQL = $"  ALTER TABLE {parTabela} "
        ' SQL Server refuses to drop a column still bound to a default, index or constraint; those
        ' must be dropped first.
        stringSQL &= $" DROP COLUMN {parColuna} "
        Return supExecutaSQL(stringSQL, 512, parDatabase)
    End Function

    ''' <summary>
    ''' Drop de uma tabela
    ''' </summary>
    ''' <param name="parTabela">Nome da Tabela a ser excluída</param>
    ''' <param name="parDatabase">Database</param>
    ''' <returns>True, exclusão da tabela realizada com sucesso. Do contrário, False.</returns>
    Public Function DropTable(parTabela As String, parDatabase As DAODatabase) As Boolean Implements IDatabaseDAO.DropTable
        Dim stringSQL As String
        stringSQL = $" DROP TABLE [{parTabela}] "
        Return supExecutaSQL(stringSQL, 512, parDatabase)
    End Function

    ''' <summary>
    ''' Desabilita constraints de uma tabela
    ''' </summary>
    ''' <param name="parTabela">Tabela a ter a constraint desabilitada</param>
    ''' <param name="parDatabase">Database</param>
    ''' <returns>True se as constraints foram desabilitadas com sucesso</returns>
    Public Function DisabilitaConstraints(parTabela As String, parDatabase As DAODatabase) As Boolean Implements IDatabaseDAO.DisabilitaConstraints
        Dim stringSQL As String
        ' This affects only FOREIGN KEY and CHECK constraints; PRIMARY KEY, UNIQUE and defaults
        ' stay in force.
        stringSQL = $" ALTER TABLE {parTabela} NOCHECK CONSTRAINT ALL "
        Return supExecutaSQL(stringSQL, 512, parDatabase)
    End Function

    ''' <summary>
    ''' Habilita constraints de uma tabela
    ''' </summary>
    ''' <param name="parTabela">Tabela a ter a constraint habilitada</param>
    ''' <param name="parDatabase">Database</param>
    ''' <returns>True se as constraints foram habilitadas com sucesso</returns>
    Public Function HabilitaConstraints(parTabela As String, parDatabase As DAODatabase) As Boolean Implements IDatabaseDAO.HabilitaConstraints
        Dim stringSQL As String
        ' Without WITH CHECK, existing rows are not revalidated when the constraints are switched
        ' back on.
        stringSQL = $" ALTER TABLE {parTabela} CHECK CONSTRAINT ALL "
        Return supExecutaSQL(stringSQL, 512, parDatabase)
    End Function

    ''' <summary>
    ''' Método que obtém o nome da constraint de valor padrão de uma coluna da tabela informada
    ''' </summary>
    ''' <param name="parTabela">Tabela a ter a constraint consultada</param>
    ''' <param name="parColuna">Coluna o qual é retornado o valor default da constraint</param>
    ''' <param name="parDatabase">Database</param>
    ''' <returns>Nome da constraint de valor padrão de uma coluna da tabela informada</returns>
    Public Function BuscaConstraintValorDefault(parTabela As String, parColuna As String, parDatabase As DAODatabase) As String Implements IDatabaseDAO.BuscaConstraintValorDefault
        Dim stringSQL As AutoStringBuilder
        stringSQL = " SELECT Name AS CONSTRAINT_NAME FROM SYS.DEFAULT_CONSTRAINTS"
        stringSQL &= $" WHERE PARENT_OBJECT_ID = OBJECT_ID({fugAjustaConsultaSQLComString(parTabela)}) "
        ' A column has at most one default constraint, so this yields a single name or none.
        stringSQL &= $"   AND PARENT_COLUMN_ID = (SELECT column_id FROM sys.columns WHERE NAME = {fugAjustaConsultaSQLComString(parColuna)} AND object_id = OBJECT_ID({fugAjustaConsultaSQLComString(parTabela)})) "
        Return supValorSQL(stringSQL, 512, parDatabase, "CONSTRAINT_NAME", "")
    End Function

    ''' <summary>
    ''' Método que atribui um valor a um campo que está nulo
    ''' </summary>
    ''' <param name="parTabela">Tabela a ser atualizada</param>
    ''' <param name="parColuna">A coluna do update</param>
    ''' <param name="parValorPadrao">Valor default a ser setado para a coluna</param>
    ''' <param name="parDatabase">Database</param>
    ''' <returns>True se conseguir atribuir valor a campo. Do contrário, False</returns>
    Public Function AtribuiValorACampoNulo(parTabela As String, parColuna As String, parValorPadrao As String, parDatabase As DAODatabase) As Boolean Implements IDatabaseDAO.AtribuiValorACampoNulo
        Dim stringSQL As AutoStringBuilder
        stringSQL = $" UPDATE {parTabela} "
        ' parValorPadrao is inserted as SQL text, so string values must carry their own quotes,
        ' e.g. 'N', while numbers go in bare.
        stringSQL &= $"   SET {parColuna} = {parValorPadrao} "
        stringSQL &= $" WHERE {parColuna} IS NULL "
        Return supExecutaSQL(stringSQL, 512, parDatabase)
    End Function

    ''' <summary>
    ''' Método SQL que altera a coluna da tabela
    ''' </summary>
    ''' <param name="parTabela">Tabela a ser atualizada</param>
    ''' <param name="parColuna">Coluna a ser atualizada</param>
    ''' <param name="parTipoColuna">Tipo da coluna </param>
    ''' <param name="parAceitaNull">Indica se a coluna aceita nulo.</param>
    ''' <param name="parDatabase">Database</param>
    ''' <returns>True se conseguir alterar a coluna. Do contrário, False.</returns>
    Public Function AlteraColumn(parTabela As String, parColuna As String, parTipoColuna As String, parAceitaNull As Boolean, parDatabase As DAODatabase) As Boolean Implements IDatabaseDAO.AlteraColumn
        Dim stringSQL As AutoStringBuilder
        stringSQL = $"  ALTER TABLE {parTabela} "
        ' Setting NOT NULL fails while the column still holds NULLs, so AtribuiValorACampoNulo has
        ' to run first. Leaving NOT NULL out makes the column nullable under default settings. The
        ' statement also fails while an index or key constraint uses the column.
        ' DropConstraintsTable can remove those and RecriaConstraintsTable can rebuild them.
        stringSQL &= $" ALTER COLUMN {parColuna} {parTipoColuna} {IIf(parAceitaNull, "", "NOT NULL")}"
        Return supExecutaSQL(stringSQL, 512, parDatabase)
    End Function

    ''' <summary>
    ''' Método SQL que atribui valor DEFAULT para a coluna
    ''' </summary>
    ''' <param name="parTabela">Tabela a receber o nova coluna</param>
    ''' <param name="parColuna">Coluna a ser modificada</param>
    ''' <param name="parValorPadrao">Valor padrão a ser atribuído à coluna</param>
    ''' <param name="parDatabase">Database</param>
    ''' <returns>True se conseguir atribuir valor default à coluna. Do contrário, False.</returns>
    Public Function AtribuiValorDefaultAColumn(parTabela As String, parColuna As String, parValorPadrao As String,
                                               parDatabase As DAODatabase) As Boolean Implements IDatabaseDAO.AtribuiValorDefaultAColumn
        Dim stringSQL As AutoStringBuilder
        stringSQL = $"  ALTER TABLE {parTabela} "
        ' No name is given, so SQL Server generates one like DF__Tabela__col__..., which
        ' ObterConstraintsBase reports as 'Nome Gerado Automaticamente'. This fails if the column
        ' already has a default; BuscaConstraintValorDefault supplies the name needed to drop it.
        stringSQL &= $" ADD DEFAULT {parValorPadrao} FOR {parColuna} "
        Return supExecutaSQL(stringSQL, 512, parDatabase)
    End Function

    ''' <summary>
    ''' Método SQL que insere uma coluna nova na tabela
    ''' </summary>
    ''' <param name="parTabela">Tabela a receber o nova coluna</param>
    ''' <param name="parColuna">Coluna a ser inserida</param>
    ''' <param name="parTipoColuna">Tipo da coluna</param>
    ''' <param name="parDatabase">Database</param>
    ''' <returns>True se conseguir inserir campo. Do contrário, False.</returns>
    Public Function InsereColumn(parTabela As String, parColuna As String, parTipoColuna As String, parDatabase As DAODatabase) As Boolean Implements IDatabaseDAO.InsereColumn
        Dim stringSQL As AutoStringBuilder
        stringSQL = $"  ALTER TABLE {parTabela} "
        ' Adding a NOT NULL column without a default fails on a table that already has rows.
        stringSQL &= $" ADD {parColuna} {parTipoColuna} "
        Return supExecutaSQL(stringSQL, 512, parDatabase)
    End Function

    ''' <summary>
    ''' Método que dropar todas a constraint da tabela
    ''' </summary>
    ''' <param name="parTabela">Tabela a ter as constraints removidas</param>
    ''' <param name="parDatabase">Database</param>
    ''' <param name="parListaContraintPK">Lista de constraint a ser excluídas da base</param>
    ''' <returns>True, se todas as constraints forem excluídas</returns>
    Public Function DropConstraintsTable(parTabela As String, parDatabase As DAODatabase, ByRef parListaContraintPK As DAORecordset) As Boolean Implements IDatabaseDAO.DropConstraintsTable
        Dim stringSQL As AutoStringBuilder
        ' Det holds the check clause for CHECK constraints and the sorted column list for the
        ' others. Sorting by CONSTRAINT_TYPE gives CHECK, FOREIGN KEY, PRIMARY KEY, UNIQUE, so
        ' this table's foreign keys are dropped before its primary key.
        stringSQL = "  SELECT CTU.CONSTRAINT_NAME, "
        stringSQL &= "        TC.CONSTRAINT_TYPE, "
        stringSQL &= "        IIF(TC.CONSTRAINT_TYPE = 'CHECK', CC.CHECK_CLAUSE, "
        stringSQL &= "                                          CAST(STUFF(( SELECT ', ' + C.COLUMN_NAME "
        stringSQL &= "                                                         FROM INFORMATION_SCHEMA.CONSTRAINT_COLUMN_USAGE C "
        stringSQL &= "	                                                       WHERE C.CONSTRAINT_NAME = CTU.CONSTRAINT_NAME "
        stringSQL &= "	                                                       ORDER BY C.COLUMN_NAME "
        stringSQL &= "	                                                         FOR XML PATH('')), 1, 1, '') AS VARCHAR(1000))) as Det "
        stringSQL &= "   FROM INFORMATION_SCHEMA.CONSTRAINT_TABLE_USAGE CTU "
        stringSQL &= "   JOIN INFORMATION_SCHEMA.TABLE_CONSTRAINTS TC ON TC.CONSTRAINT_NAME = CTU.CONSTRAINT_NAME "
        stringSQL &= "   LEFT JOIN INFORMATION_SCHEMA.CHECK_CONSTRAINTS CC ON CC.CONSTRAINT_NAME = CTU.CONSTRAINT_NAME "
        stringSQL &= $" WHERE CTU.TABLE_NAME = {fugAjustaConsultaSQLComString(parTabela)}"
        stringSQL &= "  ORDER BY TC.CONSTRAINT_TYPE"

        ' The recordset is handed back through parListaContraintPK so it can be passed to
        ' RecriaConstraintsTable. A result of 0 is treated as failure. A table with no constraints
        ' returns True with nothing dropped.
        If supCreateRecordset(stringSQL,
                              512,
                              Nothing,
                              parDatabase,
                              TipoRecordset.dbOpenSnapshot,
                              2,
                              parListaContraintPK) = 0 Then
            Return False
        End If

        While Not parListaContraintPK.EOF
            stringSQL = $"ALTER TABLE {parTabela} DROP CONSTRAINT [{parListaContraintPK("CONSTRAINT_NAME").Value}]"

            ' A failed drop returns False at once, and constraints already dropped stay dropped.
            ' One such failure is a PRIMARY KEY referenced by a foreign key in another table,
            ' since those keys are not in this list.
            If Not supExecutaSQL(stringSQL, 512, parDatabase) Then
                Return False
            End If

            parListaContraintPK.MoveNext()
        End While

        Return True
    End Function

    ''' <summary>
    ''' Método que recria todas a constraint da tabela
    ''' </summary>
    ''' <param name="parTabela">Tabela a ter as constraints recriadas</param>
    ''' <param name="parDatabase">Database</param>
    ''' <param name="parListaContraintPK">Lista de constraint a ser excluídas da base</param>
    ''' <returns>True se executar comandos sql</returns>
    Public Function RecriaConstraintsTable(parTabela As String, parDatabase As DAODatabase, parListaContraintPK As DAORecordset) As Boolean Implements IDatabaseDAO.RecriaConstraintsTable
        Dim stringSQL As AutoStringBuilder

        If parListaContraintPK IsNot Nothing Then
            ' DropConstraintsTable leaves the cursor at EOF, so it must be rewound before the same
            ' rows are replayed.
            parListaContraintPK.MoveFirst()
            While Not parListaContraintPK.EOF
                ' Det keeps the leading space left by STUFF, e.g. "PK_X PRIMARY KEY ( cdA, cdB)".
                ' A CHECK clause already carries its own parentheses and gets a second pair.
                stringSQL = $"ALTER TABLE {parTabela} ADD CONSTRAINT {parListaContraintPK("CONSTRAINT_NAME").Value} {parListaContraintPK("CONSTRAINT_TYPE").Value} ({parListaContraintPK("Det").Value})"
                supExecutaSQL(stringSQL, 512, parDatabase)
                parListaContraintPK.MoveNext()
            End While
            ' The recordset is closed here and cannot be passed in again.
            parListaContraintPK.Close()
        End If

        ' Returns True whatever the individual statements returned.
        Return True
    End Function
End Class
