' Reads and writes FUNDAMENTO_LEGAL rows by building SQL text and passing it, with a database
' handle from the caller, to shared helpers that query, test or execute. Most reads start from
' CamposFundamentoLegal, add joins and filters, and pass the recordset to MapToModel or
' MapToListModel. Those build FundamentoLegal objects, load each ementa through EmentaDao and,
' when asked, the linked UGs. The Obter overloads all lead into one full version, filling in -1,
' 9999, the 12/30/1899 date or an empty condition as defaults. Screen lookups set shared globals
' for a selection window, run it and reload the chosen row by ID.
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports SULibrary

''' <summary>
''' Keeps no fields. Besides the database handle each call receives, its queries read global
''' settings such as ParametrosSistema.Exercicio when they run, and the lookup-screen methods write
''' the shared glb* globals.
''' </summary>
Public Class FundamentoLegalDao
    Implements IFundamentoLegalDao

#Region "GENERICO"
    ''' <summary>
    ''' Looks up a single row by primary key without joining EMENTA_FUNDAMENTO_LEGAL. A missing ID
    ''' gives Nothing, because MapToModel returns Nothing on an empty recordset.
    ''' </summary>
    Public Function Obter(parid As Integer, parDataBasePPA As DAODatabase) As FundamentoLegal Implements IFundamentoLegalDao.Obter
        Dim ObjRecordFundamentoLegal As DAORecordset = Nothing, strSQL As String

        ' CamposFundamentoLegal ends with "FROM FUNDAMENTO_LEGAL FL " and a trailing space, so a
        ' WHERE clause can follow directly.
        strSQL = CamposFundamentoLegal() & " WHERE ID = " & parid

        ' When the query cannot be opened, the message goes to the shared exception helper. Any
        ' recordset that is still Nothing is turned into Nothing by MapToModel.
        If Not supConsultaSQL(strSQL, 512, parDataBasePPA, ObjRecordFundamentoLegal) Then
            Call TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível abrir a consulta do Fundamento Legal.")
        End If

        ' True, True makes MapToModel close the recordset after reading its first row and then
        ' load the UGs linked to the record.
        Return MapToModel(ObjRecordFundamentoLegal, True, True, parDataBasePPA)
    End Function
    'Incluido o parãmetro parCondicaoSql que retém restrição incluida por programas 
    Public Function Obter(parcdUnidadeGestora As Short, parnrFundamentoLegal As String, partipo As GARMETIX.Financeira.Dominio.TipoFundamentoLegalEnum, parcdEmenta As Short, pardtCriacao As Date, parCondicaoSQL As String, parDataBasePPA As VBLibrary.DAODatabase) As FundamentoLegal Implements IFundamentoLegalDao.Obter
        ' This is the full lookup that the shorter overloads call. It can return several rows, but
        ' MapToModel reads only the first, so the ORDER BY below decides the winner: the row with
        ' the highest EXERCICIO that passes every filter.
        Dim ObjRecordFundamentoLegal As DAORecordset = Nothing
        Dim strSQL As New VBLibrary.AutoStringBuilder

        strSQL += CamposFundamentoLegal()
        ' The join is needed so that the optional E.CD_EMENTA filter below can refer to the ementa
        ' code rather than the ementa ID.
        strSQL += "INNER JOIN EMENTA_FUNDAMENTO_LEGAL E ON E.ID = FL.ID_EMENTA_FUNDAMENTO_LEGAL"
        strSQL += " WHERE FL.NR_FUNDAMENTO_LEGAL = " & FormatacaoStrings.fugAjustaConsultaSQLComString(parnrFundamentoLegal)

        ' The overloads pass -1 when no ementa is wanted, and any negative code skips this filter.
        If parcdEmenta >= 0 Then strSQL += "  AND E.CD_EMENTA = " & parcdEmenta

        ' The enum is concatenated as its numeric value, matching the integer TIPO column.
        strSQL += "  AND FL.TIPO = " & partipo

        ' Negative codes and 9999 skip the UG filter. Any other code matches a row whose main UG
        ' is that code, or a row with a link to that code in RELACIONA_FUND_LEGAL_UGS.
        If parcdUnidadeGestora >= 0 And parcdUnidadeGestora <> 9999 Then
            strSQL += " AND ( FL.CD_UNIDADE_GESTORA = " & parcdUnidadeGestora
            strSQL += "       OR EXISTS (SELECT 1 "
            strSQL += "                    FROM RELACIONA_FUND_LEGAL_UGS R"
            strSQL += "                   WHERE R.ID_FUNDAMENTO_LEGAL = FL.ID"
            strSQL += "                     AND R.CD_UNIDADE_GESTORA = " & parcdUnidadeGestora
            strSQL += "                 ))"
        End If

        ' The caller's condition must not start with AND, because " AND " is added here. It must
        ' be a string, using empty for none, since .Length is read.
        If parCondicaoSQL.Length > 0 Then strSQL += " AND " & parCondicaoSQL

        'Caso a data de criação seja a minima(mostra-se que veio nula),
        ' filtrar apenas por exercício pelo ano contábil,
        'Caso contrario trazer por ano(exercicio) da data de criação
        If pardtCriacao = #12/30/1899# Then
            ' Example: with ParametrosSistema.Exercicio = 2024, rows from 2024 and every earlier
            ' exercise qualify, and the descending order below returns the 2024 one if it exists.
            strSQL += "  AND FL.EXERCICIO <= " & ParametrosSistema.Exercicio
        Else
            ' Example: a creation date of 15/03/2023 limits the search to EXERCICIO = 2023
            ' exactly.
            strSQL += "  AND FL.EXERCICIO = " & Year(pardtCriacao)
        End If

        ' This ordering is what makes the newest exercise win when MapToModel keeps only the first
        ' row.
        strSQL += " ORDER BY FL.EXERCICIO DESC"

        If Not supConsultaSQL(strSQL.ToString(), 512, parDataBasePPA, ObjRecordFundamentoLegal) Then
            Call TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível abrir a consulta do Fundamento Legal.")
        End If

        Return MapToModel(ObjRecordFundamentoLegal, True, True, parDataBasePPA)
    End Function


    ''' <summary>
    ''' Passes the 12/30/1899 sentinel so that the full version searches every exercise up to the
    ''' current one.
    ''' </summary>
    Public Function Obter(parcdUnidadeGestora As Short, parnrFundamentoLegal As String, partipo As GARMETIX.Financeira.Dominio.TipoFundamentoLegalEnum, parcdEmenta As Short, parCondicaoSQL As String, parDataBasePPA As VBLibrary.DAODatabase) As FundamentoLegal Implements IFundamentoLegalDao.Obter
        Return Obter(parcdUnidadeGestora, parnrFundamentoLegal, partipo, parcdEmenta, #12/30/1899#, parCondicaoSQL, parDataBasePPA)
    End Function

    ''' <summary>
    ''' Same as the full version with no extra SQL condition.
    ''' </summary>
    Public Function Obter(parcdUnidadeGestora As Short, parnrFundamentoLegal As String, partipo As GARMETIX.Financeira.Dominio.TipoFundamentoLegalEnum, parcdEmenta As Short, pardtCriacao As Date, parDataBasePPA As VBLibrary.DAODatabase) As FundamentoLegal Implements IFundamentoLegalDao.Obter
        Return Obter(parcdUnidadeGestora, parnrFundamentoLegal, partipo, parcdEmenta, pardtCriacao, "", parDataBasePPA)
    End Function
    ''' <summary>
    ''' Passes -1 for the ementa and the sentinel date, so this matches any ementa and returns the
    ''' latest exercise up to the current one.
    ''' </summary>
    Public Function Obter(parcdUnidadeGestora As Short, parnrFundamentoLegal As String, partipo As GARMETIX.Financeira.Dominio.TipoFundamentoLegalEnum, parDataBasePPA As VBLibrary.DAODatabase) As FundamentoLegal Implements IFundamentoLegalDao.Obter
        Return Obter(parcdUnidadeGestora, parnrFundamentoLegal, partipo, -1, #12/30/1899#, "", parDataBasePPA)
    End Function
    ''' <summary>
    ''' Filters by ementa but not by creation date or extra condition.
    ''' </summary>
    Public Function Obter(parcdUnidadeGestora As Short, parnrFundamentoLegal As String, partipo As GARMETIX.Financeira.Dominio.TipoFundamentoLegalEnum, parcdEmenta As Short, parDataBasePPA As VBLibrary.DAODatabase) As FundamentoLegal Implements IFundamentoLegalDao.Obter
        Return Obter(parcdUnidadeGestora, parnrFundamentoLegal, partipo, parcdEmenta, #12/30/1899#, "", parDataBasePPA)
    End Function

    Public Function Obter(parnrFundamentoLegal As String,
                          partipo As GARMETIX.Financeira.Dominio.TipoFundamentoLegalEnum,
                          parcdEmenta As Short,
                          pardtCriacao As Date,
                          parDataBasePPA As VBLibrary.DAODatabase) As FundamentoLegal Implements IFundamentoLegalDao.Obter

        ' 9999 makes the full version drop the UG filter entirely.
        Return Obter(9999, parnrFundamentoLegal, partipo, parcdEmenta, pardtCriacao, "", parDataBasePPA)
    End Function

    Public Function ObterTodos(parcdUnidadeGestora As Short, parCarregaListaUGsFundamento As Boolean, parCondicaoSQL As String, parDataBasePPA As VBLibrary.DAODatabase) As ICollection(Of FundamentoLegal) Implements IFundamentoLegalDao.ObterTodos
        ' Unlike Obter, this returns every matching row in the order the database gives.
        ' parCarregaListaUGsFundamento decides whether each row triggers an extra query for its
        ' linked UGs.
        Dim ObjRecordFundamentoLegal As DAORecordset = Nothing, strSQL As New AutoStringBuilder

        strSQL += CamposFundamentoLegal()
        strSQL += "INNER JOIN EMENTA_FUNDAMENTO_LEGAL E ON E.ID = FL.ID_EMENTA_FUNDAMENTO_LEGAL"
        ' "WHERE 1 = 1" lets each optional clause below begin with And, whether or not an earlier
        ' clause was added.
        strSQL += " WHERE 1 = 1"

        ' 9998 selects rows whose main or linked UG appears in the UnidadeGestora table with
        ' idTipoInstituicao 1, 2 or 7. That table lives in a database named by prefix, "CPE" and
        ' exercise; with exercise 2024 the name is <prefix>CPE2024.dbo.UnidadeGestora.
        If parcdUnidadeGestora = 9998 Then
            strSQL += " And ( FL.CD_UNIDADE_GESTORA IN (SELECT cdUnidadeGestora "
            strSQL += "                                   FROM " & ParametrosSistema.PrefixoSQL & "CPE" & ParametrosSistema.Exercicio & ".dbo.UnidadeGestora UG"
            strSQL += "                                  WHERE idTipoInstituicao IN (1,2,7))"
            strSQL += "       OR EXISTS (SELECT 1 "
            strSQL += "                    FROM RELACIONA_FUND_LEGAL_UGS R"
            strSQL += "                   WHERE R.ID_FUNDAMENTO_LEGAL = FL.ID"
            strSQL += "                     AND R.CD_UNIDADE_GESTORA IN (SELECT cdUnidadeGestora "
            strSQL += "                                                    FROM " & ParametrosSistema.PrefixoSQL & "CPE" & ParametrosSistema.Exercicio & ".dbo.UnidadeGestora UG"
            strSQL += "                                                   WHERE idTipoInstituicao IN (1,2,7))"
            strSQL += "     ))"

        ElseIf parcdUnidadeGestora <> 9999 Then
            strSQL += " And ( FL.CD_UNIDADE_GESTORA = " & parcdUnidadeGestora
            strSQL += "       OR EXISTS (SELECT 1 "
            strSQL += "                    FROM RELACIONA_FUND_LEGAL_UGS R"
            strSQL += "                   WHERE R.ID_FUNDAMENTO_LEGAL = FL.ID"
            strSQL += "                     AND R.CD_UNIDADE_GESTORA = " & parcdUnidadeGestora
            strSQL += "                 ))"
        End If

        ' Unlike the other methods, no " AND " is added here, so the caller's text must carry its
        ' own connector, for example " AND FL.TIPO = 3".
        If parCondicaoSQL.Length > 0 Then strSQL += parCondicaoSQL

        If Not supConsultaSQL(strSQL.ToString(), 512, parDataBasePPA, ObjRecordFundamentoLegal) Then
            Call TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível abrir a consulta do Fundamento Legal.")
        End If

        Return MapToListModel(ObjRecordFundamentoLegal, parCarregaListaUGsFundamento, parDataBasePPA)
    End Function


    'Esta função será utilizada no Orçamento do Poder Executivo
    Public Function ObterListaFundamentoLegalPorNrFundamentoEmentaTipo(parnrFundamentoLegal As String, parcdEmenta As Integer, parTipo As TipoFundamentoLegalEnum, parRestricaoPorContabilizacaoBase As Boolean, parDataBasePPA As VBLibrary.DAODatabase) As ICollection(Of FundamentoLegal) Implements IFundamentoLegalDao.ObterListaFundamentoLegalPorNrFundamentoEmentaTipo
        ' Searches by number, ementa code and type across all exercises up to the current one. The
        ' ementa filter is always applied here, even when the code is negative.
        Dim ObjData As DAORecordset = Nothing
        Dim strSQL As New AutoStringBuilder

        strSQL += CamposFundamentoLegal()
        strSQL += " INNER JOIN EMENTA_FUNDAMENTO_LEGAL E ON E.ID = FL.ID_EMENTA_FUNDAMENTO_LEGAL"
        strSQL += " WHERE FL.NR_FUNDAMENTO_LEGAL = " & FormatacaoStrings.fugAjustaConsultaSQLComString(parnrFundamentoLegal)
        strSQL += "   AND E.CD_EMENTA = " & parcdEmenta
        strSQL += "   AND FL.TIPO = " & parTipo
        strSQL += "   AND FL.EXERCICIO <= " & ParametrosSistema.Exercicio

        If parRestricaoPorContabilizacaoBase Then
            ' This restriction tests only the main UG column. Linked UGs in
            ' RELACIONA_FUND_LEGAL_UGS are not considered.
            strSQL += "   AND FL.CD_UNIDADE_GESTORA IN (SELECT cdUnidadeGestora "
            strSQL += "                                   FROM " & ParametrosSistema.PrefixoSQL & "CPE" & ParametrosSistema.Exercicio & ".DBO.UnidadeGestora UnidadeGestora"
            strSQL += "                                  WHERE idFormaContabilizacao = " & ParametrosSistema.FormaContabilizacao & ")"
        End If

        ' The helper's Boolean result is not checked. If the recordset comes back as Nothing,
        ' MapToListModel returns an empty list.
        supConsultaSQL(strSQL.ToString(), 512, parDataBasePPA, ObjData)

        Return MapToListModel(ObjData, True, parDataBasePPA)
    End Function

    'BuscaFundamento
    Public Function ObterListaFundamentoLegalPorUgNrFundamentoLegal(cdUnidadeGestora As Integer, nrFundamentoLegal As String, condicaoSQL As String, parDatabasePPA As VBLibrary.DAODatabase) As ICollection(Of FundamentoLegal) Implements IFundamentoLegalDao.ObterListaFundamentoLegalPorUgNrFundamentoLegal
        ' Quotes are escaped here by doubling them inside a literal built by hand, so the number
        ' "12'A" becomes '12''A'.
        Dim ObjData As DAORecordset = Nothing
        Dim strSQL As New AutoStringBuilder

        strSQL += CamposFundamentoLegal()
        strSQL += "INNER JOIN EMENTA_FUNDAMENTO_LEGAL E ON E.ID = FL.ID_EMENTA_FUNDAMENTO_LEGAL"
        strSQL += " WHERE FL.NR_FUNDAMENTO_LEGAL = '" & Replace(nrFundamentoLegal, "'", "''") & "'"
        strSQL += "   AND FL.EXERCICIO <= " & ParametrosSistema.Exercicio

        ' A negative code removes the UG filter. 9999 has no special meaning here, and only the
        ' main UG column is compared.
        If cdUnidadeGestora >= 0 Then
            strSQL += " AND FL.CD_UNIDADE_GESTORA = " & cdUnidadeGestora
        End If

        'Engloba a restrição SQL adicional
        If condicaoSQL.Length > 0 Then
            strSQL += " AND " & condicaoSQL
        End If

        ' Sorts newest exercise first, then by number and ementa ID, so repeated numbers across
        ' years are listed together by year.
        strSQL += " ORDER BY FL.EXERCICIO DESC, FL.NR_FUNDAMENTO_LEGAL, FL.ID_EMENTA_FUNDAMENTO_LEGAL"

        supConsultaSQL(strSQL.ToString(), 512, parDatabasePPA, ObjData)

        Return MapToListModel(ObjData, True, parDatabasePPA)
    End Function

    ''' <summary>
    ''' Every column MapToModel reads by name must appear in this list. DS_CONTROLE_EXCLUSAO is
    ''' returned as a constant empty string. The text ends at "FROM FUNDAMENTO_LEGAL FL " so callers
    ''' can add joins, a comma-joined table or a WHERE clause.
    ''' </summary>
    Private Function CamposFundamentoLegal() As String
        Return (New AutoStringBuilder()) _
                    + "SELECT " _
                    + "FL.ID, " _
                    + "FL.CD_UNIDADE_GESTORA, " _
                    + "FL.TIPO, " _
                    + "FL.NR_FUNDAMENTO_LEGAL, " _
                    + "FL.ID_EMENTA_FUNDAMENTO_LEGAL, " _
                    + "FL.DESCRICAO, " _
                    + "FL.NR_DIARIO_OFICIAL, " _
                    + "FL.NR_NO_LEGISLATIVO, " _
                    + "FL.TIPO_CREDITO, " _
                    + "FL.TIPO_LEI, " _
                    + "FL.VL_CREDITO, " _
                    + "FL.VL_POR_EMENTA, " _
                    + "FL.DT_CRIACAO, " _
                    + "FL.DT_PUBLICACAO, " _
                    + "FL.DT_INICIO_VIGENCIA, " _
                    + "FL.DT_TERMINO_VIGENCIA, " _
                    + "FL.EXERCICIO, " _
                    + "FL.UTILIZA_LIM_CREDITO_LOA, " _
                    + "FL.UTILIZA_EM_OUTRAS_UG, " _
                    + "FL.ID_LEI_AUTORIZATIVA, " _
                    + "FL.CD_CONTROLE_EXCLUSAO, " _
                    + "'' AS DS_CONTROLE_EXCLUSAO, " _
                    + "FL.ID_ARQUIVO_ANEXADO, " _
                    + "FL.CD_USUARIO," _
                    + "FL.ANO_CONTRATO," _
                    + "FL.NUMERO_CONTRATO" _
                    + " FROM FUNDAMENTO_LEGAL FL "
    End Function

    ''' <summary>
    ''' Returns all rows that have a matching ementa. The inner join drops rows whose ementa ID has
    ''' no match. No UG lists are loaded, which keeps this to one query per row for the ementa.
    ''' </summary>
    Public Function ObterRelatorio(parDatabasePPA As VBLibrary.DAODatabase) As ICollection(Of FundamentoLegal) Implements IFundamentoLegalDao.ObterRelatorio
        Dim ObjRecordFundamentoLegal As DAORecordset = Nothing
        Dim strSQL As New AutoStringBuilder

        'Monta a Query com Joins necessários
        strSQL += CamposFundamentoLegal()
        strSQL += "INNER JOIN EMENTA_FUNDAMENTO_LEGAL E ON E.ID = FL.ID_EMENTA_FUNDAMENTO_LEGAL"

        supConsultaSQL(strSQL.ToString(), 512, parDatabasePPA, ObjRecordFundamentoLegal)

        Return MapToListModel(ObjRecordFundamentoLegal, False, parDatabasePPA)

    End Function

    Public Function Buscar(predicate As Expressions.Expression(Of Func(Of FundamentoLegal, Boolean))) As IEnumerable(Of FundamentoLegal) Implements IFundamentoLegalDao.Buscar
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' Verifica existencia de associacao do fundamento legal como de Lei Autorizativa.
    ''' </summary>
    ''' <param name="idFundamentoLegal">Identificado do Fundamento Legal.</param>
    ''' <param name="parDatabasePPA">Objeto de Database.</param>
    ''' <returns>Retorna True caso a consulta encontre o unidadeOrcamentaria pela 'ID'.</returns>
    Public Function JaExisteAssociacaoLeiAutorizativa(idFundamentoLegal As Integer, parDatabasePPA As VBLibrary.DAODatabase) As Boolean Implements IFundamentoLegalDao.JaExisteAssociacaoLeiAutorizativa

        ' The ID is sent as a quoted literal and compared with a numeric column. The "> 0" test
        ' means an ID of 0 never counts as an association.
        Dim strSQL As New AutoStringBuilder

        strSQL += "SELECT ID_LEI_AUTORIZATIVA FROM FUNDAMENTO_LEGAL"
        strSQL += " WHERE ID_LEI_AUTORIZATIVA = '" & idFundamentoLegal & "'"
        strSQL += " AND ID_LEI_AUTORIZATIVA > 0 "

        Return supExisteSQL(strSQL.ToString(), 512, parDatabasePPA)

    End Function

    ''' <summary>
    ''' The column list and the VALUES list are matched by position, with 26 entries each, so any
    ''' column added or removed must be changed in both at the same place. obj.Ementa must be set,
    ''' because its Id is read.
    ''' </summary>
    Public Function Adicionar(obj As FundamentoLegal, parDatabasePPA As VBLibrary.DAODatabase) As FundamentoLegal Implements IFundamentoLegalDao.Adicionar
        Dim strSQL As New AutoStringBuilder

        strSQL += "INSERT INTO FUNDAMENTO_LEGAL ("
        strSQL += "CD_UNIDADE_GESTORA,"
        strSQL += "TIPO,"
        strSQL += "NR_FUNDAMENTO_LEGAL,"
        strSQL += "ID_EMENTA_FUNDAMENTO_LEGAL,"
        strSQL += "DESCRICAO,"
        strSQL += "NR_DIARIO_OFICIAL,"
        strSQL += "NR_NO_LEGISLATIVO,"
        strSQL += "TIPO_CREDITO,"
        strSQL += "TIPO_LEI,"
        strSQL += "VL_CREDITO,"
        strSQL += "VL_POR_EMENTA,"
        strSQL += "DT_CRIACAO,"
        strSQL += "DT_PUBLICACAO,"
        strSQL += "DT_INICIO_VIGENCIA,"
        strSQL += "DT_TERMINO_VIGENCIA,"
        strSQL += "EXERCICIO,"
        strSQL += "UTILIZA_LIM_CREDITO_LOA,"
        strSQL += "UTILIZA_EM_OUTRAS_UG, "
        strSQL += "ID_LEI_AUTORIZATIVA,"
        strSQL += "CD_CONTROLE_EXCLUSAO, "
        strSQL += "ID_ARQUIVO_ANEXADO, "
        strSQL += "DT_INCLUSAO,"
        strSQL += "DT_ALTERACAO,"
        strSQL += "CD_USUARIO,"
        strSQL += "ANO_CONTRATO,"
        strSQL += "NUMERO_CONTRATO"
        strSQL += ") VALUES ("
        strSQL += obj.CdUnidadeGestora & ","
        strSQL += obj.Tipo & ","
        strSQL += FormatacaoStrings.fugAjustaConsultaSQLComString(obj.NrFundamentoLegal) & ","
        strSQL += obj.Ementa.Id & ","
        strSQL += FormatacaoStrings.fugAjustaConsultaSQLComString(obj.Descricao) & ","
        strSQL += obj.NrDiarioOficial & ","
        strSQL += FormatacaoStrings.fugAjustaConsultaSQLComString(obj.NrNoLegislativo) & ","
        strSQL += obj.TipoCredito & ","
        strSQL += obj.TipoLei & ","
        strSQL += FormatacaoStrings.fugAjustaConsultaSQLComNumericoDecimal(obj.VlCredito) & ","
        strSQL += FormatacaoStrings.fugAjustaConsultaSQLComNumericoDecimal(obj.VlPorEmenta) & ","
        strSQL += FormatacaoStrings.fugAjustaConsultaSQLComData(obj.DtCriacao) & ","
        strSQL += FormatacaoStrings.fugAjustaConsultaSQLComData(obj.DtPublicacao) & ","
        strSQL += FormatacaoStrings.fugAjustaConsultaSQLComData(obj.DtInicioVigencia) & ","
        strSQL += FormatacaoStrings.fugAjustaConsultaSQLComData(obj.DtTerminoVigencia) & ","
        strSQL += obj.Exercicio & ","
        strSQL += obj.UtilizaLimCreditoLOA & ","
        strSQL += obj.UtilizaEmOutrasUG & ","
        ' Empty optional references are written as the SQL literal NULL rather than 0. The same
        ' rule is used in Atualizar.
        strSQL += If(obj.IdLeiAutorizativa Is Nothing, "NULL", obj.IdLeiAutorizativa) & ","
        strSQL += If(obj.CdControleExclusao Is Nothing, "NULL", obj.CdControleExclusao) & ","
        strSQL += If(obj.IdArquivoAnexado Is Nothing, "NULL", obj.IdArquivoAnexado) & ","
        ' DT_INCLUSAO and DT_ALTERACAO are both stamped with the current date and time from the
        ' calendar helper. Atualizar later refreshes only DT_ALTERACAO.
        strSQL += FormatacaoStrings.fugAjustaConsultaSQLComDataHora(FuncoesCalendario.fugObterDataCorrente()) & ","
        strSQL += FormatacaoStrings.fugAjustaConsultaSQLComDataHora(FuncoesCalendario.fugObterDataCorrente()) & ","
        strSQL += obj.cdUsuario & ","
        strSQL += obj.ANO_CONTRATO & ","
        strSQL += obj.NUMERO_CONTRATO.ToSqlComString()
        strSQL += ") "

        ' A failed insert throws DataException with the global ODBC message, and the identity
        ' query below is not run.
        If Not supExecutaSQL(strSQL.ToString(), 0, parDatabasePPA) Then
            Throw New DataException(glbMensagemErroODBC)
        End If

        ' Reads the last generated identity in a second statement on the same handle, defaulting
        ' to -1 when no value comes back. The ID is written into the object passed in, and that
        ' same object is returned.
        obj.Id = supValorSQL("SELECT @@IDENTITY AS ID", 512, parDatabasePPA, "ID", -1)

        Return obj

    End Function

    ''' <summary>
    ''' Overwrites every editable column of the row with the same ID, refreshing DT_ALTERACAO and
    ''' leaving DT_INCLUSAO unchanged. Failure is reported through the return value, whereas
    ''' Adicionar throws.
    ''' </summary>
    Public Function Atualizar(obj As FundamentoLegal, parDatabasePPA As VBLibrary.DAODatabase) As Boolean Implements IFundamentoLegalDao.Atualizar
        Dim strSQL As New AutoStringBuilder

        strSQL += "UPDATE FUNDAMENTO_LEGAL SET "
        strSQL += "CD_UNIDADE_GESTORA = " & obj.CdUnidadeGestora & ", "
        strSQL += "TIPO = " & obj.Tipo & ","
        strSQL += "NR_FUNDAMENTO_LEGAL = " & FormatacaoStrings.fugAjustaConsultaSQLComString(obj.NrFundamentoLegal) & ", "
        strSQL += "ID_EMENTA_FUNDAMENTO_LEGAL = " & obj.Ementa.Id & ", "
        strSQL += "DESCRICAO = " & FormatacaoStrings.fugAjustaConsultaSQLComString(obj.Descricao) & ", "
        strSQL += "NR_DIARIO_OFICIAL = " & obj.NrDiarioOficial & ", "
        strSQL += "NR_NO_LEGISLATIVO = " & FormatacaoStrings.fugAjustaConsultaSQLComString(obj.NrNoLegislativo) & ", "
        strSQL += "TIPO_CREDITO = " & obj.TipoCredito & ", "
        strSQL += "TIPO_LEI = " & obj.TipoLei & ", "
        strSQL += "VL_CREDITO = " & FormatacaoStrings.fugAjustaConsultaSQLComNumericoDecimal(obj.VlCredito) & ", "
        strSQL += "VL_POR_EMENTA = " & FormatacaoStrings.fugAjustaConsultaSQLComNumericoDecimal(obj.VlPorEmenta) & ", "
        strSQL += "DT_CRIACAO = " & FormatacaoStrings.fugAjustaConsultaSQLComData(obj.DtCriacao) & ", "
        strSQL += "DT_PUBLICACAO = " & FormatacaoStrings.fugAjustaConsultaSQLComData(obj.DtPublicacao) & ", "
        strSQL += "DT_INICIO_VIGENCIA = " & FormatacaoStrings.fugAjustaConsultaSQLComData(obj.DtInicioVigencia) & ", "
        strSQL += "DT_TERMINO_VIGENCIA = " & FormatacaoStrings.fugAjustaConsultaSQLComData(obj.DtTerminoVigencia) & ", "

        strSQL += "EXERCICIO = " & obj.Exercicio & ", "
        strSQL += "UTILIZA_LIM_CREDITO_LOA = " & obj.UtilizaLimCreditoLOA & ", "
        strSQL += "UTILIZA_EM_OUTRAS_UG = " & obj.UtilizaEmOutrasUG & ", "
        strSQL += "ID_LEI_AUTORIZATIVA = " & If(obj.IdLeiAutorizativa Is Nothing, "NULL", obj.IdLeiAutorizativa) & ", "
        strSQL += "CD_CONTROLE_EXCLUSAO = " & If(obj.CdControleExclusao Is Nothing, "NULL", obj.CdControleExclusao) & ", "
        strSQL += "ID_ARQUIVO_ANEXADO = " & If(obj.IdArquivoAnexado Is Nothing, "NULL", obj.IdArquivoAnexado)

        strSQL += ", DT_ALTERACAO = " & FormatacaoStrings.fugAjustaConsultaSQLComDataHora(FuncoesCalendario.fugObterDataCorrente())
        strSQL += ", CD_USUARIO = " & obj.cdUsuario
        strSQL += ", ANO_CONTRATO = " & obj.ANO_CONTRATO
        strSQL += ", NUMERO_CONTRATO = " & obj.NUMERO_CONTRATO.ToSqlComString()

        strSQL += " WHERE ID = " & obj.Id

        Return supExecutaSQL(strSQL.ToString(), 0, parDatabasePPA)

    End Function

    Public Function Remover(id As Integer, parDatabasePPA As VBLibrary.DAODatabase) As Boolean Implements IFundamentoLegalDao.Remover
        'Antes de remover o fundamento legal deve-se remover as UGs relacionadas à ele. E para que isso possa ser feito de forma automatica deve-se utilizar CASCADE.
        Dim strSQL As New AutoStringBuilder, strSQLDeleteUGsRelacionadas As New AutoStringBuilder
        ' Link rows in RELACIONA_FUND_LEGAL_UGS are deleted first. If that statement fails, the
        ' method returns False and the FUNDAMENTO_LEGAL row is left in place.
        Dim flagDeleteUGsRelacionadas As Boolean

        strSQLDeleteUGsRelacionadas += "DELETE FROM RELACIONA_FUND_LEGAL_UGS WHERE ID_FUNDAMENTO_LEGAL = " & id

        flagDeleteUGsRelacionadas = supExecutaSQL(strSQLDeleteUGsRelacionadas.ToString(), 0, parDatabasePPA)
        If flagDeleteUGsRelacionadas = True Then
            strSQL += "DELETE FROM FUNDAMENTO_LEGAL WHERE ID = " & id
            Return supExecutaSQL(strSQL.ToString(), 0, parDatabasePPA)
        End If

        Return False

    End Function

    ''' <summary>
    ''' Maps only the current row and does not advance the recordset. The constructor arguments are
    ''' positional, so their order must follow the FundamentoLegal constructor. Each call runs one
    ''' EmentaDao.ObterPorId query and, when requested, one query for linked UGs.
    ''' </summary>
    Private Function MapToModel(recordSet As DAORecordset,
                                parFechaConsulta As Boolean,
                                parCarregaListaUGsFundamento As Boolean,
                                parDatabasePPA As VBLibrary.DAODatabase) As FundamentoLegal
        Dim objEmenta As New EmentaDao

        If recordSet IsNot Nothing AndAlso Not recordSet.EOF Then

            ' For the three optional dates, a field whose text is empty becomes Nothing.
            ' DT_CRIACAO gets no such guard and is passed through as read.
            Dim obj As New FundamentoLegal(recordSet("CD_UNIDADE_GESTORA").Value,
                                            recordSet("TIPO").Value,
                                            recordSet("NR_FUNDAMENTO_LEGAL").Value,
                                            objEmenta.ObterPorId(recordSet("ID_EMENTA_FUNDAMENTO_LEGAL").Value, parDatabasePPA),
                                            recordSet("DESCRICAO").Value,
                                            recordSet("NR_DIARIO_OFICIAL").Value,
                                            recordSet("NR_NO_LEGISLATIVO").Value,
                                            recordSet("TIPO_CREDITO").Value,
                                            recordSet("TIPO_LEI").Value,
                                            recordSet("VL_CREDITO").Value,
                                            recordSet("VL_POR_EMENTA").Value,
                                            recordSet("CD_USUARIO").Value,
                                            recordSet("DT_CRIACAO").Value,
                                       IIf(String.IsNullOrEmpty(recordSet("DT_PUBLICACAO").Value.ToString()), Nothing, recordSet("DT_PUBLICACAO").Value),
                                       IIf(String.IsNullOrEmpty(recordSet("DT_INICIO_VIGENCIA").Value.ToString()), Nothing, recordSet("DT_INICIO_VIGENCIA").Value),
                                            recordSet("UTILIZA_LIM_CREDITO_LOA").Value,
                                            recordSet("UTILIZA_EM_OUTRAS_UG").Value,
                                            recordSet("ID_LEI_AUTORIZATIVA").Value,
                                            recordSet("CD_CONTROLE_EXCLUSAO").Value,
                                            recordSet("ID_ARQUIVO_ANEXADO").Value,
                                       IIf(String.IsNullOrEmpty(recordSet("DT_TERMINO_VIGENCIA").Value.ToString()), Nothing, recordSet("DT_TERMINO_VIGENCIA").Value),
                                            recordSet("ANO_CONTRATO").Value,
                                            recordSet("NUMERO_CONTRATO").Value
                                           )
            ' The ID is set after construction. ObterListaUnidadeGestora below filters links by
            ' obj.Id, so this must happen before that call.
            obj.Id = recordSet("ID").Value

            If parFechaConsulta Then
                ' Obter and ObterLeiAutorizativa pass True. MapToListModel passes False so that it
                ' can keep calling MoveNext on the same recordset.
                recordSet.Close()
            End If

            'Parâmetro para que não seja executada a rotina de carregamento da lista de fundamento legal nas rotinas que usam este metodo no loop de interação com filho da lista.
            If parCarregaListaUGsFundamento Then
                ' Runs one extra query for this record and replaces obj.ListaUnidadeGestora.
                Call ObterListaUnidadeGestora(obj, parDatabasePPA)
            End If

            Return obj
        Else
            ' On an empty recordset it is closed no matter what parFechaConsulta says, and Nothing
            ' is returned.
            If recordSet IsNot Nothing Then
                recordSet.Close()
            End If

            Return Nothing
        End If


    End Function

    ''' <summary>
    ''' Walks the rows one at a time, calling MapToModel without closing so the loop can advance,
    ''' and closes the recordset at the end. The result is a list in every case, and it is empty
    ''' when the recordset is Nothing or has no rows.
    ''' </summary>
    Private Function MapToListModel(recordSet As DAORecordset, parCarregaListaUGsFundamento As Boolean, parDatabasePPA As VBLibrary.DAODatabase) As ICollection(Of FundamentoLegal)
        Dim objFundamento As FundamentoLegal
        Dim listaObjFundamento As ICollection(Of FundamentoLegal) = New List(Of FundamentoLegal)
        Dim objEmenta As New EmentaDao

        If recordSet IsNot Nothing Then
            Do While Not recordSet.EOF
                objFundamento = MapToModel(recordSet, False, parCarregaListaUGsFundamento, parDatabasePPA)
                listaObjFundamento.Add(objFundamento)
                recordSet.MoveNext()
            Loop

            recordSet.Close()
        End If

        Return listaObjFundamento

    End Function
#End Region

#Region "TELA"
    ''' <summary>
    ''' Fills the globals that the shared selection window reads. glbCampo, glbNomeColunas and
    ''' glbTamanhoColunas are matched by position, with eight entries each. The field names must
    ''' match column names produced by the SQL later passed to subExecutaTelaConsulta, and
    ''' glbRetorno names the column whose value comes back as the selection.
    ''' </summary>
    Private Sub subMontaCamposTelaConsulta(parDatabasePPA As DAODatabase)

        glbConnect = parDatabasePPA.Connect
        glbTituloConsulta = "Fundamento Legal"
        glbNomeTabela = "FUNDAMENTO_LEGAL"
        glbCampo = "@NR_FUNDAMENTO_LEGAL UGFormatada DESCRICAOTIPO CD_EMENTA DT_CRIACAO DT_INICIO_VIGENCIA DT_TERMINO_VIGENCIA DESCRICAO"
        glbRetorno = "ID"
        glbNomeColunas = "[Número] [UG Principal] [Tipo] [Ementa] [Data Criação] [Início de Vigência] [Término de Vigência] [Descrição]"
        ' Widths pair with headings by position: 18 for Número, 10 for UG Principal, and so on up
        ' to 55 for Descrição.
        glbTamanhoColunas = "18 10 20 7 12 16 16 55"

    End Sub

    ''' <summary>
    ''' Shows the selection window for the given SQL. The chosen ID comes back through the global
    ''' glbItemSelect, and the full record is then reloaded with Obter by ID, including its UG list.
    ''' Nothing is returned when no row was chosen.
    ''' </summary>
    Private Function subExecutaTelaConsulta(parSql As String, parDatabasePPA As DAODatabase) As FundamentoLegal
        Dim Id As Integer

        supConsultaTabela2("SOMENTEPADRAO", parSql, 14000, Nothing)

        If glbItemSelect <> "" Then
            Id = glbItemSelect
            ' Clears the global before reloading, so a later lookup that is cancelled does not
            ' pick up this selection.
            glbItemSelect = VB6VariantMethods.Null6
            Return Obter(Id, parDatabasePPA)
        End If

        Return Nothing

    End Function


    ''' <summary>
    ''' Consulta Fundamento Legal por Lista de Fundamento Legal
    ''' </summary>
    Public Function ConsultaFundamentoLegalPorListaFundamento(listaFundamentoLegal As ICollection(Of FundamentoLegal), parDatabasePPA As VBLibrary.DAODatabase) As FundamentoLegal Implements IFundamentoLegalDao.ConsultaFundamentoLegalPorListaFundamento
        ' Builds an in-memory result with one literal SELECT row per object, joined by UNION,
        ' using the column names the lookup window expects. The user can then pick among objects
        ' already in memory. Example: two objects produce "SELECT ... ID UNION SELECT ... ID".
        ' UNION removes identical rows, and an empty collection gives an empty SQL string.
        Dim strSQL As String = ""

        For Each obj As FundamentoLegal In listaFundamentoLegal

            ' The separator is added only before the second and later rows.
            If strSQL.Length > 0 Then strSQL += " UNION "

            strSQL += "SELECT "

            strSQL += FormatacaoStrings.fugAjustaConsultaSQLComString(obj.NrFundamentoLegal) & " NR_FUNDAMENTO_LEGAL, "
            strSQL += FormatacaoStrings.fugAjustaConsultaSQLComString(obj.Tipo) & " TIPO, "
            strSQL += obj.Ementa.CdEmenta & " CD_EMENTA, "
            ' The creation date is sent as dd/MM/yyyy text, so the window shows and sorts it as a
            ' string.
            strSQL += FormatacaoStrings.fugAjustaConsultaSQLComString(obj.DtCriacao.ToString("dd/MM/yyyy")) & " DT_CRIACAO, "

            ' A start date that is missing, or not later than the 12/30/1899 sentinel, is shown as
            ' an empty string.
            If obj.DtInicioVigencia.HasValue AndAlso obj.DtInicioVigencia > #12/30/1899# Then
                strSQL += FormatacaoStrings.fugAjustaConsultaSQLComString(VB6Methods.Format6(obj.DtInicioVigencia, "dd/mm/yyyy", 0, 0)) & " DT_INICIO_VIGENCIA, "
            Else
                strSQL += FormatacaoStrings.fugAjustaConsultaSQLComString("") & " DT_INICIO_VIGENCIA, "
            End If

            If obj.DtTerminoVigencia.HasValue AndAlso obj.DtTerminoVigencia > #12/30/1899# Then
                strSQL += FormatacaoStrings.fugAjustaConsultaSQLComString(VB6Methods.Format6(obj.DtTerminoVigencia, "dd/mm/yyyy", 0, 0)) & " DT_TERMINO_VIGENCIA, "
            Else
                strSQL += FormatacaoStrings.fugAjustaConsultaSQLComString("") & " DT_TERMINO_VIGENCIA, "
            End If

            strSQL += FormatacaoStrings.fugAjustaConsultaSQLComString(obj.Descricao) & " DESCRICAO, "
            ' Pads the UG code to four digits, for example 25 becomes "0025".
            strSQL += FormatacaoStrings.fugAjustaConsultaSQLComString(Format(obj.CdUnidadeGestora, "0000")) & " UGFORMATADA, "
            strSQL += FormatacaoStrings.fugAjustaConsultaSQLComString(obj.CdUnidadeGestora) & " CD_UNIDADE_GESTORA, "
            strSQL += FormatacaoStrings.fugAjustaConsultaSQLComString(obj.DescricaoTipo) & " DESCRICAOTIPO, "
            ' ID is the last column, with no trailing comma, and it is the glbRetorno column the
            ' window returns.
            strSQL += obj.Id & " ID "

        Next

        subMontaCamposTelaConsulta(parDatabasePPA)
        Return subExecutaTelaConsulta(strSQL, parDatabasePPA)


    End Function

    ''' <summary>
    ''' The inner query fills a missing start date with the creation date and a missing end date
    ''' with 12/31/9999. The outer query turns any year 9999 back into NULL, so open-ended records
    ''' show a blank end. Example: a row with no end date gets 12/31/9999 inside and NULL outside.
    ''' </summary>
    Public Function ConsultaFundamentoLegal(parSql As String, cdUnidadeGestora As Integer, parExercicio As Short, parDatabasePPA As VBLibrary.DAODatabase) As FundamentoLegal Implements IFundamentoLegalDao.ConsultaFundamentoLegal

        Dim strSQL As String

        strSQL = "SELECT NR_FUNDAMENTO_LEGAL
                             , TIPO
                             , CD_EMENTA
                             , DT_CRIACAO
                             , DT_INICIO_VIGENCIA
                             , CASE WHEN YEAR(DT_TERMINO_VIGENCIA) = '9999' THEN NULL ELSE DT_TERMINO_VIGENCIA END DT_TERMINO_VIGENCIA
                             , DESCRICAO
                             , ID_EMENTA_FUNDAMENTO_LEGAL
                             , UGFormatada
                             , CD_UNIDADE_GESTORA
                             , DESCRICAOTIPO
                             , ID
                        FROM ("

        strSQL += " SELECT FL.NR_FUNDAMENTO_LEGAL, FL.TIPO, E.CD_EMENTA, FL.DT_CRIACAO, COALESCE(FL.DT_INICIO_VIGENCIA,FL.DT_CRIACAO) DT_INICIO_VIGENCIA,"
        strSQL += " COALESCE(FL.DT_TERMINO_VIGENCIA,'12/31/9999') DT_TERMINO_VIGENCIA, "
        strSQL += " FL.DESCRICAO, FL.ID_EMENTA_FUNDAMENTO_LEGAL,"
        ' EXERCICIO is selected inside so that the outer WHERE and ORDER BY can use it, although
        ' the outer column list leaves it out.
        strSQL += " COMPLETA(FL.CD_UNIDADE_GESTORA, '0000') AS UGFormatada, FL.CD_UNIDADE_GESTORA, TF.DESCRICAO DESCRICAOTIPO, FL.ID, EXERCICIO "
        strSQL += " FROM FUNDAMENTO_LEGAL FL"
        strSQL += " INNER JOIN EMENTA_FUNDAMENTO_LEGAL E ON E.ID = FL.ID_EMENTA_FUNDAMENTO_LEGAL "
        strSQL += " INNER JOIN TIPO_FUNDAMENTO_LEGAL TF ON TF.ID = FL.TIPO "
        strSQL += " WHERE 1 = 1"

        ' parSql is appended with its own " AND ", so it must not start with a connector. Its
        ' columns are seen inside the subquery, where FL, E and TF are in scope.
        If parSql <> "" Then
            strSQL += " AND " & parSql
        End If
        ' Negative codes and 9999 skip the filter. Other codes match the main UG only.
        If cdUnidadeGestora >= 0 And cdUnidadeGestora <> 9999 Then
            strSQL += " AND CD_UNIDADE_GESTORA = " & cdUnidadeGestora
        End If

        strSQL += ") FF"
        ' A value of 0 or less applies no exercise filter. 2024 keeps every exercise up to 2024.
        If parExercicio > 0 Then
            strSQL += " WHERE EXERCICIO <= " & parExercicio
        End If
        strSQL += " ORDER BY FF.EXERCICIO DESC, FF.NR_FUNDAMENTO_LEGAL, FF.ID_EMENTA_FUNDAMENTO_LEGAL"

        subMontaCamposTelaConsulta(parDatabasePPA)
        Return subExecutaTelaConsulta(strSQL, parDatabasePPA)

    End Function

    ''' <summary>
    ''' Builds the same inner query as ConsultaFundamentoLegal, so changes to one usually need the
    ''' other. It returns the text instead of opening the window, and its exercise filter keeps rows
    ''' whose validity years include parExercicio rather than rows created up to it.
    ''' </summary>
    Public Function ObterSqlConsultaFundamentoLegal(parSql As String, cdUnidadeGestora As Integer, parExercicio As Short, parDatabasePPA As VBLibrary.DAODatabase) As String Implements IFundamentoLegalDao.ObterSqlConsultaFundamentoLegal

        Dim strSQL As String

        strSQL = "SELECT NR_FUNDAMENTO_LEGAL
                             , TIPO
                             , CD_EMENTA
                             , DT_CRIACAO
                             , DT_INICIO_VIGENCIA
                             , CASE WHEN YEAR(DT_TERMINO_VIGENCIA) = '9999' THEN NULL ELSE DT_TERMINO_VIGENCIA END DT_TERMINO_VIGENCIA
                             , DESCRICAO
                             , ID_EMENTA_FUNDAMENTO_LEGAL
                             , UGFormatada
                             , CD_UNIDADE_GESTORA
                             , DESCRICAOTIPO
                             , ID
                        FROM ("

        strSQL += " SELECT FL.NR_FUNDAMENTO_LEGAL, FL.TIPO, E.CD_EMENTA, FL.DT_CRIACAO, COALESCE(FL.DT_INICIO_VIGENCIA,FL.DT_CRIACAO) DT_INICIO_VIGENCIA,"
        strSQL += " COALESCE(FL.DT_TERMINO_VIGENCIA,'12/31/9999') DT_TERMINO_VIGENCIA, "
        strSQL += " FL.DESCRICAO, FL.ID_EMENTA_FUNDAMENTO_LEGAL,"
        strSQL += " COMPLETA(FL.CD_UNIDADE_GESTORA, '0000') AS UGFormatada, FL.CD_UNIDADE_GESTORA, TF.DESCRICAO DESCRICAOTIPO, FL.ID, EXERCICIO "
        strSQL += " FROM FUNDAMENTO_LEGAL FL"
        strSQL += " INNER JOIN EMENTA_FUNDAMENTO_LEGAL E ON E.ID = FL.ID_EMENTA_FUNDAMENTO_LEGAL "
        strSQL += " INNER JOIN TIPO_FUNDAMENTO_LEGAL TF ON TF.ID = FL.TIPO "
        strSQL += " WHERE 1 = 1"

        If parSql <> "" Then
            strSQL += " AND " & parSql
        End If
        If cdUnidadeGestora >= 0 And cdUnidadeGestora <> 9999 Then
            strSQL += " AND CD_UNIDADE_GESTORA = " & cdUnidadeGestora
        End If

        strSQL += ") FF"
        If parExercicio > 0 Then
            ' Example: a start of 10/05/2022 with no end date has an inner end of 12/31/9999, so
            ' 2024 falls between 2022 and 9999 and the row is kept, while 2021 excludes it.
            strSQL += " WHERE " & parExercicio & " BETWEEN YEAR(FF.DT_INICIO_VIGENCIA)
			             AND YEAR(COALESCE(FF.DT_TERMINO_VIGENCIA, '9999')) "
        End If
        strSQL += " ORDER BY FF.EXERCICIO DESC, FF.NR_FUNDAMENTO_LEGAL, FF.ID_EMENTA_FUNDAMENTO_LEGAL"

        Return strSQL

    End Function

#End Region

#Region "Unidades Gestoras"
    ''' <summary>
    ''' Loads the UGs linked to obj.Id, keeping codes below 8000 and, for each code, only its
    ''' PPAUnidadeGestora row with the latest dtVigencia. They are ordered by code.
    ''' obj.ListaUnidadeGestora is always replaced, with an empty list when there are no links.
    ''' </summary>
    Private Sub ObterListaUnidadeGestora(obj As FundamentoLegal, parDatabasePPA As VBLibrary.DAODatabase)
        Dim objData As DAORecordset = Nothing
        Dim strSQL As New AutoStringBuilder
        Dim listaUnidadeGestora As New List(Of UnidadeGestora)

        supConsultaSQL((strSQL _
                    + "SELECT UG.cdUnidadeGestora, UG.dsUnidadeGestora, UG.idFormaContabilizacao  " _
                    + "FROM PPAUnidadeGestora UG " _
                    + "INNER Join RELACIONA_FUND_LEGAL_UGS R ON R.CD_UNIDADE_GESTORA = UG.cdUnidadeGestora " _
                    + ("WHERE R.ID_FUNDAMENTO_LEGAL = " & obj.Id) _
                    + " And UG.cdUnidadeGestora < 8000 " _
                    + " And UG.dtVigencia = (SELECT MAX(dtVigencia) FROM PPAUnidadeGestora Vigencia " _
                    + "                      WHERE Vigencia.cdUnidadeGestora = UG.cdUnidadeGestora) " _
                    + " ORDER BY UG.cdUnidadeGestora ").ToString(), 512, parDatabasePPA, objData)

        If objData IsNot Nothing Then
            Do While Not objData.EOF
                Dim cdUnidadeGestora As Integer = objData("cdUnidadeGestora").Value
                Dim dsUnidadeGestora As String = objData("dsUnidadeGestora").Value
                Dim idFormaContabilizacao As Integer = objData("idFormaContabilizacao").Value

                Dim objUnidadeGestora As New UnidadeGestora(cdUnidadeGestora, dsUnidadeGestora, idFormaContabilizacao)

                listaUnidadeGestora.Add(objUnidadeGestora)
                objData.MoveNext()
            Loop
        End If

        obj.ListaUnidadeGestora = listaUnidadeGestora
        objData.Close()
    End Sub
    ''' <summary>
    ''' Inserts one link row per UG and stops at the first failure with False. Rows inserted before
    ''' the failure are not undone here. An empty collection returns True. Duplicates are not
    ''' filtered, and UnidadeGestoraJaRelacionada can test a pair first.
    ''' </summary>
    Public Function AdicionarUnidadeGestora(idFundamentoLegal As Integer, listaUnidadeGestora As ICollection(Of UnidadeGestora), parDatabasePPA As DAODatabase) As Boolean Implements IFundamentoLegalDao.AdicionarUnidadeGestora

        For Each obj As UnidadeGestora In listaUnidadeGestora

            If Not supExecutaSQL("INSERT INTO RELACIONA_FUND_LEGAL_UGS (" _
                                            + "ID_FUNDAMENTO_LEGAL," _
                                            + "CD_UNIDADE_GESTORA " _
                                            + ") " _
                                            + "VALUES (" _
                                            & idFundamentoLegal & "," _
                                            & obj.CdUnidadeGestora & ") ", 0, parDatabasePPA) Then
                Return False
            End If
        Next

        Return True
    End Function

    Public Function RemoverUnidadesGestorasRelacionadas(idFundamentoLegal As Integer, parDatabasePPA As VBLibrary.DAODatabase) As Boolean Implements IFundamentoLegalDao.RemoverUnidadesGestorasRelacionadas
        Dim strSQL As New AutoStringBuilder

        ' Runs the same delete as the first step of Remover, which lets callers clear links and
        ' then call AdicionarUnidadeGestora to replace them.
        strSQL = ("DELETE FROM RELACIONA_FUND_LEGAL_UGS WHERE ID_FUNDAMENTO_LEGAL = " & idFundamentoLegal)
        Return supExecutaSQL(strSQL.ToString(), 0, parDatabasePPA)

    End Function

    Public Function UnidadeGestoraJaRelacionada(paridFundamentoLegal As Integer,
                                                parcdUnidadeGestora As Short,
                                                parDataBasePPA As DAODatabase) As Boolean Implements IFundamentoLegalDao.UnidadeGestoraJaRelacionada
        Dim strSQL As String

        ' Checks the link table only. A UG that is just the record's main CD_UNIDADE_GESTORA does
        ' not count as related here.
        strSQL = " SELECT 1 FROM RELACIONA_FUND_LEGAL_UGS " _
            & " WHERE ID_FUNDAMENTO_LEGAL = " & paridFundamentoLegal _
            & "   AND CD_UNIDADE_GESTORA = " & parcdUnidadeGestora

        Return supExisteSQL(strSQL, 512, parDataBasePPA)

    End Function

#End Region

#Region "LEI AUTORIZATIVA"

    ''' <summary>
    ''' codigosUnidadesGestoras is inserted as is inside IN (...), so it must be a comma-separated
    ''' list such as "12, 40". The UNION joins leis autorizativas matched on the main UG with those
    ''' matched through links, and removes a row found both ways.
    ''' </summary>
    Public Function ObterLeiAutorizativa(codigosUnidadesGestoras As String, nrFundamentoLegal As String, parDatabasePPA As DAODatabase) As FundamentoLegal Implements IFundamentoLegalDao.ObterLeiAutorizativa
        Dim ObjRecordFundamentoLegal As DAORecordset = Nothing
        Dim strSQL As New AutoStringBuilder

        strSQL += CamposFundamentoLegal()
        strSQL += " WHERE FL.TIPO = " & TipoFundamentoLegalEnum.LeiAutorizativa
        strSQL += "  And FL.NR_FUNDAMENTO_LEGAL = '" & Replace(nrFundamentoLegal, "'", "''") & "'"
        strSQL += "  AND FL.CD_UNIDADE_GESTORA IN (" & codigosUnidadesGestoras & ")"

        strSQL += " UNION "
        strSQL += CamposFundamentoLegal()
        ' This relies on CamposFundamentoLegal ending with "FROM FUNDAMENTO_LEGAL FL ", so the
        ' comma adds RELACIONA_FUND_LEGAL_UGS as a second table joined in the WHERE clause.
        strSQL += ", RELACIONA_FUND_LEGAL_UGS R "
        strSQL += " WHERE FL.NR_FUNDAMENTO_LEGAL = '" & Replace(nrFundamentoLegal, "'", "''") & "'"
        strSQL += " And R.ID_FUNDAMENTO_LEGAL = FL.ID"
        strSQL += " And FL.TIPO = " & TipoFundamentoLegalEnum.LeiAutorizativa
        strSQL += " And R.CD_UNIDADE_GESTORA In (" & codigosUnidadesGestoras & ")"

        supConsultaSQL(strSQL.ToString(), 512, parDatabasePPA, ObjRecordFundamentoLegal)

        ' The query has no ORDER BY and MapToModel keeps only the first row, so when several
        ' distinct laws match, the query does not decide which one is returned.
        Return MapToModel(ObjRecordFundamentoLegal, True, True, parDatabasePPA)

    End Function

    ''' <summary>
    ''' Retorna a lista de Fundamentos Legais associados a Lei Autorizativa.
    ''' </summary>
    ''' <param name="idFundamentoLegal">Identificador da Lei Autorizativa.</param>
    ''' <param name="parDatabasePPA">Banco de dados.</param>
    ''' <returns>ICollection(Of FundamentoLegal)</returns>
    Public Function ObterListaFundamentoLegalAssociadoALeiAutorizativa(idFundamentoLegal As Integer,
                                                                      parDatabasePPA As DAODatabase) _
                                                            As ICollection(Of FundamentoLegal) Implements IFundamentoLegalDao.ObterListaFundamentoLegalAssociadoALeiAutorizativa
        Dim ObjRecordFundamentoLegal As DAORecordset = Nothing
        Dim strSQL As New AutoStringBuilder

        strSQL += CamposFundamentoLegal()
        ' Selects the records whose ID_LEI_AUTORIZATIVA points at the given law, and each one
        ' loads its own UG list.
        strSQL += " WHERE FL.ID_LEI_AUTORIZATIVA = " & idFundamentoLegal

        supConsultaSQL(strSQL.ToString(), 512, parDatabasePPA, ObjRecordFundamentoLegal)

        Return MapToListModel(ObjRecordFundamentoLegal, True, parDatabasePPA)

    End Function
#End Region


    Public Sub Dispose() Implements IDisposable.Dispose
        ' The class holds no resources, so Dispose does nothing beyond suppressing finalization.
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Checks tables in three databases in a fixed order and stops at the first hit: Movimento and
    ''' ParamOrcamento on the CPE handle, DocumentoViagemComplementar on TC, then LDO and PPAVersao
    ''' on PPA. parFuncionalidade is set to a label for the place found. Changing the order changes
    ''' which label is reported when several tables use the record.
    ''' </summary>
    Public Function FundamentoLegalFoiUtilizado(idFundamentoLegal As Integer, ByRef parFuncionalidade As String,
                                                DataBaseCPE As VBLibrary.DAODatabase,
                                                DataBaseTC As VBLibrary.DAODatabase,
                                                DataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IFundamentoLegalDao.FundamentoLegalFoiUtilizado

        Dim strSQL As String

        parFuncionalidade = ""

        strSQL = " SELECT TOP 1 1 FROM Movimento"
        strSQL += " WHERE ID_FUNDAMENTO_LEGAL = " & idFundamentoLegal

        If supExisteSQL(strSQL, 512, DataBaseCPE) Then
            ' A hit in Movimento returns True with an empty label, so a True result with empty
            ' text means that table.
            parFuncionalidade = ""
            Return True
        End If

        strSQL = " SELECT TOP 1 1 FROM ParamOrcamento"
        strSQL += " WHERE ID_FUNDAMENTO_APROVACAO_ORCAMENTO = " & idFundamentoLegal
        strSQL += "    OR ID_FUNDAMENTO_DECRETO_QDD = " & idFundamentoLegal
        strSQL += "    OR ID_FUNDAMENTO_APROVACAO_PROGRAMACAO_CRONOGRAMA = " & idFundamentoLegal
        strSQL += "    OR ID_FUNDAMENTO_LDO = " & idFundamentoLegal

        If supExisteSQL(strSQL, 512, DataBaseCPE) Then
            parFuncionalidade = "Aprovação do Orçamento"
            Return True
        End If

        strSQL = " SELECT TOP 1 1 FROM DocumentoViagemComplementar"
        strSQL += " WHERE ID_FUNDAMENTO_LEI_AUTORIZATIVA = " & idFundamentoLegal
        strSQL += "    OR ID_FUNDAMENTO_ATO_CONCESSAO = " & idFundamentoLegal


        If supExisteSQL(strSQL, 512, DataBaseTC) Then
            parFuncionalidade = "Documento de Viagens"
            Return True
        End If

        strSQL = " SELECT TOP 1 1 FROM LDO"
        strSQL += " WHERE ID_FUNDAMENTO_LEGAL = " & idFundamentoLegal

        If supExisteSQL(strSQL, 512, DataBasePPA) Then
            parFuncionalidade = "Elaboração da LDO"
            Return True
        End If

        strSQL = " SELECT TOP 1 1 FROM PPAVersao"
        strSQL += " WHERE (ID_FUNDAMENTO_LEGAL = " & idFundamentoLegal & ")"
        strSQL += " OR (ID_FUNDAMENTO_LEI_LDO = " & idFundamentoLegal & ")
                 OR (ID_FUNDAMENTO_LDO = " & idFundamentoLegal & ")
                 OR (ID_FUNDAMENTO_LEI_PPA = " & idFundamentoLegal & ")"

        If supExisteSQL(strSQL, 512, DataBasePPA) Then
            parFuncionalidade = "Elaboração do PPA"
            Return True
        End If

        Return False

    End Function
    ''' <summary>
    ''' Obtém a string usada para restringir dados para a combobox de unidades gestoras
    ''' </summary>
    ''' <param name="parListaUGs">Recebe a string de todas as UGS permitidas, incluindo os parenteses de abertura e fechamento.</param>
    ''' <param name="parListaTipos">Recebe a string de todos os tipos permitidos, incluindo os parenteses de abertura e fechamento.</param>
    ''' <param name="parSQLAdicional">Recebe a string da condição adicional de restrição para reutilizar em uniões de querys.</param>
    ''' <returns>retorna uma string com a condição criada para ser acoplada na cláusula WHERE de uma consulta SQL.</returns>
    Public Function ObterSQLRestricaoUGeTipoeCamposAdicionais(parListaUGs As String, parListaTipos As String, parSQLAdicional As String) As String Implements IFundamentoLegalDao.ObterSQLRestricaoUGeTipoeCamposAdicionais
        'Verifica se a lista não possui os parantenses necessários para composição da query.
        If InStr(parListaUGs, "(") = 0 And parListaUGs.Length > 0 Then
            ' Wraps a bare list so it can follow IN. "10,20" becomes "(10,20)", text already
            ' holding "(" is left alone, and an empty string stays empty.
            parListaUGs = "(" & parListaUGs & ")"
        End If

        If InStr(parListaTipos, "(") = 0 And parListaTipos.Length > 0 Then
            parListaTipos = "(" & parListaTipos & ")"
        End If

        ' Starting with " 1 = 1 " keeps the result valid after WHERE even when all three inputs
        ' are empty. Every clause uses the FL alias, so the text fits queries built on
        ' CamposFundamentoLegal, such as the parCondicaoSQL of Obter.
        Dim sqlRestricao As String = " 1 = 1 "

        'Cria 'Tipos' com as listas permitidas
        If parListaTipos.Length > 0 Then
            sqlRestricao += " AND FL.TIPO IN " & parListaTipos
        End If
        'Condição adicional de restrição passada pela chamadora.
        If parSQLAdicional.Length > 0 Then
            sqlRestricao += " AND " & parSQLAdicional
        End If
        ' Example: parListaUGs "(5)" with empty types and no extra condition gives " 1 = 1  AND (
        ' FL.CD_UNIDADE_GESTORA IN (5) OR EXISTS (...link to 5...))".
        If parListaUGs.Length > 0 Then
            sqlRestricao += " AND ( FL.CD_UNIDADE_GESTORA IN " & parListaUGs
            sqlRestricao += "       OR EXISTS (SELECT 1 "
            sqlRestricao += "                    FROM RELACIONA_FUND_LEGAL_UGS R"
            sqlRestricao += "                   WHERE R.ID_FUNDAMENTO_LEGAL = FL.ID"
            sqlRestricao += "                     AND R.CD_UNIDADE_GESTORA IN " & parListaUGs
            sqlRestricao += "                 ))"
        End If
        Return sqlRestricao
    End Function

    Public Function NumeroFundamentoLegalFoiUtilizado(parNumeroFundamentoLegal As String, parExercicio As Short, parDb As VBLibrary.DAODatabase) As Boolean Implements IFundamentoLegalDao.NumeroFundamentoLegalFoiUtilizado

        Dim sql As String

        ' Tests whether the number already exists in that exercise, whatever the type, UG or
        ' ementa of the existing row.
        sql = "SELECT TOP 1 1" _
            & "  FROM Fundamento_Legal" _
            & " WHERE NR_FUNDAMENTO_LEGAL = " & FormatacaoStrings.fugAjustaConsultaSQLComString(parNumeroFundamentoLegal) _
            & "   AND EXERCICIO = " & parExercicio

        Return supExisteSQL(sql, 512, parDb)

    End Function

    Public Function ExcluirArquivoAnexado(idFundamentoLegal As Integer, idArquivoAnexado As Integer, parDatabasePPA As VBLibrary.DAODatabase) As Boolean Implements IFundamentoLegalDao.ExcluirArquivoAnexado
        Dim strSQL As New VBLibrary.AutoStringBuilder

        ' Clears the reference only while the row still points at the given attachment. If the row
        ' points at a different attachment, nothing is changed.
        strSQL = ("UPDATE FUNDAMENTO_LEGAL SET ID_ARQUIVO_ANEXADO = NULL WHERE ID = " & idFundamentoLegal & " AND ID_ARQUIVO_ANEXADO = " & idArquivoAnexado)
        Return supExecutaSQL(strSQL.ToString(), 0, parDatabasePPA)

    End Function

    '09165 - Atualiza a Unidade Gestora Principal do Fundamento Legal AO migrar a Ug analizada para SPA. 
    Public Function AtualizaUGPrincipalFundamentoLegal(paridFundamentoLegal As Integer,
                                                       parNovaUG As Short,
                                                       parcdUsuario As Short,
                                                       parDataBasePPA As DAODatabase) As Boolean Implements IFundamentoLegalDao.AtualizaUGPrincipalFundamentoLegal
        Dim strSQL As String

        ' Changes only the main UG, the alteration stamp and the user. Links in
        ' RELACIONA_FUND_LEGAL_UGS are left as they are.
        strSQL = " UPDATE FUNDAMENTO_LEGAL " _
            & "   SET CD_UNIDADE_GESTORA = " & parNovaUG _
            & "     , DT_ALTERACAO = " & FormatacaoStrings.fugAjustaConsultaSQLComDataHora(FuncoesCalendario.fugObterDataCorrente()) _
            & "     , CD_USUARIO = " & parcdUsuario _
            & " WHERE ID = " & paridFundamentoLegal

        Return supExecutaSQL(strSQL, 512, parDataBasePPA)

    End Function

End Class
