' Reads and writes supplier rows by building each SQL statement as text and passing it, with the
' database the caller supplies, to supConsultaSQL, supEnumeraSQL, supExecutaSQL or supValorSQL.
' Lookups through supConsultaSQL open a recordset, map it to PPAFornecedor, take the first row or
' Nothing, and close the recordset in a Finally block. Lookups through supEnumeraSQL map the rows
' directly into a list or a first match. Writes raise DataException with glbMensagemErroODBC when
' execution reports failure and otherwise return True. The class keeps no state between calls, so
' its methods need no call order, and ObterSQLConsulta only returns text without running it.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports System.Data
Imports VBLibrary
Imports SULibrary.modSUSQL
Imports SULibrary.extDAORecordset

Public Class FornecedorDAO
    Implements IFornecedorDAO

    ''' <summary>
    ''' Only finalization is suppressed, since the class holds no connection or recordset between
    ''' calls: each method receives its database and closes what it opens itself.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Finds one supplier by unit code and supplier code in PPAFornecedor, with both numeric keys
    ''' concatenated into the WHERE text; it returns Nothing when no row matches.
    ''' </summary>
    Public Function Obter(parcdUnidadeGestora As Short, parcdFornecedor As Integer, parDataBasePPA As VBLibrary.DAODatabase) As PPAFornecedor Implements IFornecedorDAO.Obter
        Dim rdoFornecedor As DAORecordset = Nothing
        Dim SQL As String

        Try
            SQL = " SELECT * " &
                  "  FROM PPAFornecedor" &
                  " WHERE cdUnidadeGestora = " & parcdUnidadeGestora &
                  "   AND cdFornecedor = " & parcdFornecedor

            ' The recordset comes back through the last argument. A False result becomes a
            ' DataException instead of a Nothing return, so Nothing from this method always means
            ' the query ran and found no row.
            If Not supConsultaSQL(SQL, 128, parDataBasePPA, rdoFornecedor) Then
                Throw (New DataException(glbMensagemErroODBC))
            End If

            ' Return inside Try still runs the Finally, so the recordset is closed only after
            ' FirstOrDefault has read the first row; any further matches are ignored.
            Return rdoFornecedor.AsEnumerable(Of PPAFornecedor).FirstOrDefault
        Finally
            ' The check covers a recordset that was never assigned because supConsultaSQL failed
            ' or threw before filling it.
            If rdoFornecedor IsNot Nothing Then
                rdoFornecedor.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' parListaUnidadeGestora is placed verbatim after IN, so the caller must pass the
    ''' parenthesised list itself, e.g. "(1, 2)" gives "WHERE cdUnidadeGestora IN (1, 2)".
    ''' </summary>
    Public Function Obter(parListaUnidadeGestora As String, parcdFornecedor As Integer, parVigenteExercicio As Boolean, parDataBasePPA As VBLibrary.DAODatabase) As PPAFornecedor Implements IFornecedorDAO.Obter
        Dim rdoFornecedor As DAORecordset = Nothing
        Dim SQL As String

        Try
            SQL = " SELECT * "
            ' The current-year source is QueryFornecedor in a database whose name joins
            ' ParametrosSistema.PrefixoSQL, "CPE" and ParametrosSistema.Exercicio. It is aliased
            ' as PPAFornecedor so that the WHERE clause reads the same for both sources.
            If parVigenteExercicio Then
                SQL = SQL & String.Format("  FROM {0}CPE{1}.dbo.QueryFornecedor PPAFornecedor", ParametrosSistema.PrefixoSQL, ParametrosSistema.Exercicio)
            Else
                SQL = SQL & "   FROM PPAFornecedor"
            End If
            SQL = SQL & String.Format(" WHERE cdUnidadeGestora IN {0}", parListaUnidadeGestora)
            SQL = SQL & String.Format("   AND cdFornecedor = {0}", parcdFornecedor)

            If Not supConsultaSQL(SQL, 128, parDataBasePPA, rdoFornecedor) Then
                Throw (New DataException(glbMensagemErroODBC))
            End If

            Return rdoFornecedor.AsEnumerable(Of PPAFornecedor).FirstOrDefault
        Finally
            If rdoFornecedor IsNot Nothing Then
                rdoFornecedor.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Queries Fornecedor against QueryUnidadeGestora with a comma join through parDataBaseCPC,
    ''' selecting only six columns, and returns the first row by name or Nothing.
    ''' </summary>
    Public Function Obter(parListaUG As String, parCodigoFornecedor As Integer, parSQLWhere As String, parDataBaseCPC As DAODatabase) As PPAFornecedor Implements IFornecedorDAO.Obter
        Dim SQL As AutoStringBuilder = "  SELECT Fornecedor.cdUnidadeGestora, nmFornecedor, cdFornecedor "

        SQL = SQL & "      , IdTipoFornecedor, nrCGCCPF, nrInscricaoEstadual"
        SQL = SQL & "   FROM Fornecedor, QueryUnidadeGestora "
        ' The code is turned into quoted text with ToSqlComString and compared with LIKE. No
        ' wildcard is added, so only the exact code text matches.
        SQL = SQL & String.Format(" WHERE cdFornecedor LIKE {0}", parCodigoFornecedor.ToString.ToSqlComString)
        SQL = SQL & String.Format(" AND QueryUnidadeGestora.cdUnidadeGestora IN {0}", parListaUG)
        ' The CASE chooses whose supplier rows count: when idFormaContabilizacao is 1 the supplier
        ' must belong to ParametrosSistema.UGCriacao, otherwise to the listed unit itself. For
        ' example, a listed unit 10 with idFormaContabilizacao 1 and UGCriacao 1 matches
        ' Fornecedor rows of unit 1.
        SQL = SQL & String.Format(" AND Fornecedor.cdUnidadeGestora = CASE WHEN idFormaContabilizacao = 1 THEN {0}", ParametrosSistema.UGCriacao)
        SQL = SQL & "                                         ELSE QueryUnidadeGestora.cdUnidadeGestora END"
        ' An optional caller filter is appended after AND exactly as given, while a blank or
        ' Nothing value adds nothing.
        If Not String.IsNullOrWhiteSpace(parSQLWhere) Then
            SQL = SQL & String.Format(" AND {0}", parSQLWhere)
        End If
        ' Because the method keeps only the first row, this ordering decides which supplier wins
        ' when several listed units match.
        SQL = SQL & " ORDER BY NmFornecedor"

        Return supEnumeraSQL(Of PPAFornecedor)(SQL, 512, parDataBaseCPC).FirstOrDefault
    End Function

    ''' <summary>
    ''' Lists suppliers that have a current-account row at the given bank, joined on both unit and
    ''' supplier code.
    ''' </summary>
    Public Function ObterPorAgencia(parCodigoBanco As Integer, parCodigoAgencia As Integer, parDataBasePPA As VBLibrary.DAODatabase) As ICollection(Of PPAFornecedor) Implements IFornecedorDAO.ObterPorAgencia
        Dim SQL As AutoStringBuilder = " SELECT Fornecedor.* "

        SQL = SQL & "  FROM PPAFornecedor Fornecedor"
        SQL = SQL & "  INNER JOIN PPAContaCorrenteFornecedor Conta ON (Fornecedor.cdUnidadeGestora = Conta.cdUnidadeGestora AND Fornecedor.cdFornecedor = Conta.cdFornecedor)"
        SQL = SQL & String.Format(" WHERE Conta.cdBanco = {0}", parCodigoBanco)
        ' An agency of zero or less drops the agency filter, so suppliers at any agency of the
        ' bank are listed. A supplier with two matching accounts appears twice, since the join
        ' does not remove duplicates.
        If parCodigoAgencia > 0 Then
            SQL = SQL & String.Format("   AND Conta.cdAgencia = {0}", parCodigoAgencia)
        End If

        ' ToList runs the query and materialises every row before returning.
        Return supEnumeraSQL(Of PPAFornecedor)(SQL, 512, parDataBasePPA).ToList
    End Function

    ''' <summary>
    ''' Inserts every column, including cdFornecedor, which the caller must already hold, for
    ''' example from ObterProximaNumeracao. Text fields go through ToSqlComString, CPF/CNPJ, PIS and
    ''' cdCI go through ToSqlComDecimal, timestamps go through ToSqlComDataHora, and other values
    ''' are written as formatted. The column list and the value list must stay in the same order.
    ''' </summary>
    Public Function Adicionar(parFornecedor As PPAFornecedor, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IFornecedorDAO.Adicionar
        Dim SQL As String

        SQL = "INSERT INTO PPAFornecedor (" &
              "   cdUnidadeGestora " &
              " , cdFornecedor" &
              " , nmFornecedor" &
              " , nmFantasia" &
              " , idTipoFornecedor" &
              " , nrCgcCpf" &
              " , cdAtividade" &
              " , cdLogradouro" &
              " , nrSegmento" &
              " , nrLogradouro" &
              " , nrTelefone" &
              " , nrFaxTelex" &
              " , nmContato" &
              " , nrInscricaoMunicipal" &
              " , nrInscricaoEstadual" &
              " , edInternet" &
              " , nrPis" &
              " , cdCI" &
              " , cdGrupoCboCargo" &
              " , cdCboCargo" &
              " , cdContaContabilCompensado" &
              " , dtAnoCriacao" &
              " , cdNaturezaCredito" &
              " , idTipoFornecimento" &
              " , idAptoReceberRecursosAntecipados" &
              " , ID_TIPO_INSTITUICAO_CREDORA" &
              " , DT_INCLUSAO" &
              " , DT_ALTERACAO" &
              " , idOperacao" &
              " ) VALUES (" &
              String.Format("  {0}", parFornecedor.cdUnidadeGestora) &
              String.Format(" ,{0}", parFornecedor.cdFornecedor) &
              String.Format(" ,{0}", parFornecedor.nmFornecedor.ToSqlComString) &
              String.Format(" ,{0}", parFornecedor.nmFantasia.ToSqlComString) &
              String.Format(" ,{0}", parFornecedor.idTipoFornecedor) &
              String.Format(" ,{0}", parFornecedor.nrCgcCpf.ToSqlComDecimal) &
              String.Format(" ,{0}", parFornecedor.cdAtividade) &
              String.Format(" ,{0}", parFornecedor.cdLogradouro) &
              String.Format(" ,{0}", parFornecedor.nrSegmento) &
              String.Format(" ,{0}", parFornecedor.nrLogradouro.ToSqlComString) &
              String.Format(" ,{0}", parFornecedor.nrTelefone.ToSqlComString) &
              String.Format(" ,{0}", parFornecedor.nrFaxTelex.ToSqlComString) &
              String.Format(" ,{0}", parFornecedor.nmContato.ToSqlComString) &
              String.Format(" ,{0}", parFornecedor.nrInscricaoMunicipal.ToSqlComString) &
              String.Format(" ,{0}", parFornecedor.nrInscricaoEstadual.ToSqlComString) &
              String.Format(" ,{0}", parFornecedor.edInternet.ToSqlComString) &
              String.Format(" ,{0}", parFornecedor.nrPIS.ToSqlComDecimal) &
              String.Format(" ,{0}", parFornecedor.cdCI.ToSqlComDecimal) &
              String.Format(" ,{0}", parFornecedor.cdGrupoCboCargo) &
              String.Format(" ,{0}", parFornecedor.cdCboCargo) &
              String.Format(" ,{0}", parFornecedor.cdContaContabilCompensado) &
              String.Format(" ,{0}", parFornecedor.dtAnoCriacao) &
              String.Format(" ,{0}", parFornecedor.cdNaturezaCredito) &
              String.Format(" ,{0}", parFornecedor.idTipoFornecimento.ToSqlComString) &
              String.Format(" ,{0}", parFornecedor.idAptoReceberRecursosAntecipados) &
              String.Format(" ,{0}", parFornecedor.idTipoInstituicaoCredora) &
              String.Format(" ,{0}", parFornecedor.dtInclusao.ToSqlComDataHora) &
              String.Format(" ,{0}", parFornecedor.dtAlteracao.ToSqlComDataHora) &
              String.Format(" ,{0}", parFornecedor.idOperacao.ToSqlComString) &
              ")"

        ' Failure throws rather than returning False, so True is the only value a caller receives.
        If Not supExecutaSQL(SQL, 640, parDataBasePPA) Then
            Throw (New DataException(glbMensagemErroODBC))
        End If

        Return True
    End Function

    ''' <summary>
    ''' Updates the row keyed by cdUnidadeGestora and cdFornecedor. cdContaContabilCompensado,
    ''' dtAnoCriacao and DT_INCLUSAO are not in the SET list, so they keep their stored values, and
    ''' the key columns themselves cannot be changed here.
    ''' </summary>
    Public Function Atualizar(parFornecedor As PPAFornecedor, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IFornecedorDAO.Atualizar
        Dim SQL As String

        SQL = "UPDATE PPAFornecedor SET " &
              String.Format("  nmFornecedor = {0}", parFornecedor.nmFornecedor.ToSqlComString) &
              String.Format(", nmFantasia = {0}", parFornecedor.nmFantasia.ToSqlComString) &
              String.Format(", idTipoFornecedor = {0}", parFornecedor.idTipoFornecedor) &
              String.Format(", nrCgcCpf = {0}", parFornecedor.nrCgcCpf.ToSqlComDecimal) &
              String.Format(", cdAtividade = {0}", parFornecedor.cdAtividade) &
              String.Format(", cdLogradouro = {0}", parFornecedor.cdLogradouro) &
              String.Format(", nrSegmento = {0}", parFornecedor.nrSegmento) &
              String.Format(", nrLogradouro = {0}", parFornecedor.nrLogradouro.ToSqlComString) &
              String.Format(", nrTelefone = {0}", parFornecedor.nrTelefone.ToSqlComString) &
              String.Format(", nrFaxTelex = {0}", parFornecedor.nrFaxTelex.ToSqlComString) &
              String.Format(", nmContato = {0}", parFornecedor.nmContato.ToSqlComString) &
              String.Format(", nrInscricaoMunicipal = {0}", parFornecedor.nrInscricaoMunicipal.ToSqlComString) &
              String.Format(", nrInscricaoEstadual = {0}", parFornecedor.nrInscricaoEstadual.ToSqlComString) &
              String.Format(", edInternet = {0}", parFornecedor.edInternet.ToSqlComString) &
              String.Format(", nrPis = {0}", parFornecedor.nrPIS.ToSqlComDecimal) &
              String.Format(", cdCI = {0}", parFornecedor.cdCI.ToSqlComDecimal) &
              String.Format(", cdGrupoCboCargo = {0}", parFornecedor.cdGrupoCboCargo) &
              String.Format(", cdCboCargo = {0}", parFornecedor.cdCboCargo) &
              String.Format(", cdNaturezaCredito  = {0}", parFornecedor.cdNaturezaCredito) &
              String.Format(", idTipoFornecimento = {0}", parFornecedor.idTipoFornecimento.ToSqlComString) &
              String.Format(", idAptoReceberRecursosAntecipados = {0}", parFornecedor.idAptoReceberRecursosAntecipados) &
              String.Format(", idOperacao = {0}", parFornecedor.idOperacao.ToSqlComString) &
              String.Format(", ID_TIPO_INSTITUICAO_CREDORA = {0}", parFornecedor.idTipoInstituicaoCredora) &
              String.Format(", DT_ALTERACAO = {0}", parFornecedor.dtAlteracao.ToSqlComDataHora) &
              String.Format(" WHERE cdUnidadeGestora = {0}", parFornecedor.cdUnidadeGestora) &
              String.Format("   AND cdFornecedor = {0}", parFornecedor.cdFornecedor)

        If Not supExecutaSQL(SQL, 640, parDataBasePPA) Then
            Throw (New DataException(glbMensagemErroODBC))
        End If

        Return True
    End Function

    ''' <summary>
    ''' Next code is MAX plus one within the unit, so a unit whose highest code is 41 gets 42. MAX
    ''' over no rows is NULL, and the result for an empty unit then depends on how supValorSQL
    ''' handles NULL, with 1 passed as its last argument.
    ''' </summary>
    Public Function ObterProximaNumeracao(parCodigoUG As Short, parDataBasePPA As VBLibrary.DAODatabase) As Integer Implements IFornecedorDAO.ObterProximaNumeracao
        Return supValorSQL(String.Format("Select MAX(cdFornecedor) + 1 AS nrFornecedorDisponivel from PPAFornecedor where cdUnidadeGestora = {0}", parCodigoUG), 512, parDataBasePPA, "nrFornecedorDisponivel", 1)
    End Function

    ''' <summary>
    ''' Matches the CPF/CNPJ number, written through ToSqlComDecimal, within one unit and returns
    ''' the first match or Nothing.
    ''' </summary>
    Public Function ObterPorCpfCnpj(parCpfCnpj As Decimal, parCodigoUnidadeGestora As Short, parDataBasePPA As VBLibrary.DAODatabase) As PPAFornecedor Implements IFornecedorDAO.ObterPorCpfCnpj
        Dim rdoFornecedor As DAORecordset = Nothing
        Dim SQL As String

        Try
            SQL = " SELECT * " &
                  "  FROM PPAFornecedor" &
                  String.Format(" WHERE cdUnidadeGestora = {0}", parCodigoUnidadeGestora) &
                  String.Format("   AND nrCgcCpf = {0}", parCpfCnpj.ToSqlComDecimal)

            If Not supConsultaSQL(SQL, 128, parDataBasePPA, rdoFornecedor) Then
                Throw (New DataException(glbMensagemErroODBC))
            End If

            Return rdoFornecedor.AsEnumerable(Of PPAFornecedor).FirstOrDefault
        Finally
            rdoFornecedor.Close()
        End Try

    End Function

    ''' <summary>
    ''' The inscription number is compared as quoted text, and the supplier type must match too, so
    ''' the same number stored under another type is not found.
    ''' </summary>
    Public Function ObterPorNumeroInscricaoEstadual(parNumeroInscricaoEstadual As String, parIdTipoFornecedor As Integer, parCodigoUnidadeGestora As Short, parDataBasePPA As DAODatabase) As PPAFornecedor Implements IFornecedorDAO.ObterPorNumeroInscricaoEstadual
        Dim rdoFornecedor As DAORecordset = Nothing
        Dim SQL As String

        Try
            SQL =
                " SELECT * " &
                "  FROM PPAFornecedor" &
                String.Format(" WHERE cdUnidadeGestora = {0}", parCodigoUnidadeGestora) &
                String.Format("   AND nrInscricaoEstadual = {0}", parNumeroInscricaoEstadual.ToSqlComString) &
                String.Format("   AND idTipoFornecedor = {0}", parIdTipoFornecedor)

            If Not supConsultaSQL(SQL, 128, parDataBasePPA, rdoFornecedor) Then
                Throw (New DataException(glbMensagemErroODBC))
            End If

            Return rdoFornecedor.AsEnumerable(Of PPAFornecedor).FirstOrDefault
        Finally
            rdoFornecedor.Close()
        End Try
    End Function

    ''' <summary>
    ''' Returns every supplier of every unit, with no filter or ordering.
    ''' </summary>
    Public Function ObterTodos(parDataBasePPA As VBLibrary.DAODatabase) As ICollection(Of PPAFornecedor) Implements IFornecedorDAO.ObterTodos
        Return supEnumeraSQL(Of PPAFornecedor)("SELECT * FROM PPAFornecedor", 512, parDataBasePPA).ToList
    End Function

    ''' <summary>
    ''' Gerar o SQL de consulta para o relatório.
    ''' </summary>
    ''' <param name="parUnidadeGestora">Unidade Gestora</param>
    ''' <param name="parSQLWhere">cláusula where</param>
    ''' <returns>SQL de consulta</returns>
    Public Function ObterSQLConsulta(parUnidadeGestora As Short, parSQLWhere As String) As String Implements IFornecedorDAO.ObterSQLConsulta
        ' Only the SQL text for the report is built here, reading Fornecedor; the caller runs it.
        Dim SQL As AutoStringBuilder = "Select Fornecedor.cdUnidadeGestora, nmFornecedor, cdFornecedor, nmFantasia, "

        ' The nested IIF labels types 1 to 4, 6, 7 and anything above 13, so types 5 and 8 to 13
        ' all fall through to 'Outros'.
        SQL = SQL & "IIF(IdTipoFornecedor = 1,'CPF',IIF(IdTipoFornecedor = 2,'CNPJ',IIF(IdTipoFornecedor = 3,'CTPS',IIF(IdTipoFornecedor = 4,'RG',IIF(IdTipoFornecedor = 6, 'Id.Int',IIF(IdTipoFornecedor = 7,'PF.Est', IIF(idTipoFornecedor > 13, 'Insc.G.','Outros'))))))) AS Tipo, "
        ' For type 1, str right-aligns the number in 11 characters and REPLACE turns the spaces
        ' into zeros before the dotted mask is cut out: 12345678901 becomes "123.456.789-01" and
        ' 123 becomes "000.000.001-23".
        SQL = SQL & "CAST(CASE WHEN IdTipoFornecedor = 1 THEN "
        SQL = SQL & "SUBSTRING(REPLACE(str(nrCGCCPF,11,0),' ', '0'),1,3) + '.' + "
        SQL = SQL & "SUBSTRING(REPLACE(str(nrCGCCPF,11,0),' ', '0'), 4,3) + '.' + "
        SQL = SQL & "SUBSTRING(REPLACE(str(nrCGCCPF,11,0),' ', '0'), 7,3) + '-' + "
        SQL = SQL & "SUBSTRING(REPLACE(str(nrCGCCPF,11,0),' ', '0'), 10,2) "
        ' Type 2 pads to 14 digits the same way, so 12345678000195 becomes "12.345.678/0001-95".
        SQL = SQL & "ELSE CASE WHEN IdTipoFornecedor = 2 THEN "
        SQL = SQL & "SUBSTRING(REPLACE(str(nrCGCCPF,14,0),' ', '0'),1,2) + '.' + "
        SQL = SQL & "SUBSTRing(REPLACE(str(nrCGCCPF,14,0),' ', '0'), 3,3) + '.' + "
        SQL = SQL & "SUBSTRing(REPLACE(str(nrCGCCPF,14,0),' ', '0'), 6,3) + '/' + "
        SQL = SQL & "SUBSTRing(REPLACE(str(nrCGCCPF,14,0),' ', '0'), 9,4) + '-' + "
        SQL = SQL & "SUBSTRing(REPLACE(str(nrCGCCPF,14,0),' ', '0'), 13,2)"
        ' Types 3, 4 and anything above 13 show nrInscricaoEstadual instead of the numeric field.
        SQL = SQL & "ELSE CASE WHEN IdTipoFornecedor = 3 THEN nrInscricaoEstadual "
        SQL = SQL & "ELSE CASE WHEN IdTipoFornecedor = 4 THEN nrInscricaoEstadual "
        SQL = SQL & "ELSE CASE WHEN IdTipoFornecedor > 13 THEN nrInscricaoEstadual "
        ' For every other type, a zero number shows as a single space, and any other number shows
        ' without padding, with all spaces removed, so 987 gives "987".
        SQL = SQL & "ELSE CASE WHEN nrCGCCPF = 0 THEN ' ' "
        SQL = SQL & "ELSE REPLACE ( str ( nrCGCCPF , 14 , 0 ) , ' ' , '' ) "
        ' The six ENDs close the six nested CASE expressions, and the result is cast to
        ' Varchar(50) so every branch yields the same type.
        SQL = SQL & "END END END END END END AS Varchar(50)) As Numero "
        SQL = SQL & "   FROM Fornecedor "
        ' The unit filter goes first so that any caller clause is only ever added after AND.
        SQL = SQL & String.Format(" WHERE cdUnidadeGestora = {0}", parUnidadeGestora)
        If Not String.IsNullOrWhiteSpace(parSQLWhere) Then
            SQL = SQL & String.Format(" AND {0}", parSQLWhere)
        End If
        SQL = SQL & " ORDER BY NmFornecedor"

        Return SQL
    End Function

End Class
