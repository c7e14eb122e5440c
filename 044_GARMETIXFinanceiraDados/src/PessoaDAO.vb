' Reads person records from PPAPessoa in the PPA database: by code, by CPF, the next free code, a
' plain listing query, and the responsible persons of an organizational unit on a date. Each
' select adds a formatted CPF column by calling FC_CpfCnpjFormatado in a database whose name is
' built from the SQL prefix, the literal CPE and the exercise year. The responsible lookups join
' PPAIdentificadorPessoa and keep only the identifier row whose validity is in force on the date.
' Single-person lookups take the first enumerated row, giving Nothing when none matches.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports VBLibrary

Public Class PessoaDAO : Implements IPessoaDAO

    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Returns the person with this cdPessoa, or Nothing when no row matches.
    ''' </summary>
    Public Function ObterPorCodigo(ByVal parcdPessoa As Integer, parDataBasePPA As VBLibrary.DAODatabase) As PPAPessoa _
        Implements IPessoaDAO.ObterPorCodigo

        Dim strConsulta As String = " SELECT * "

        ' The function is reached through a database named at run time: prefix P and exercise Y
        ' give PCPEY.dbo.FC_CpfCnpjFormatado. The query therefore needs that database to exist for
        ' the current exercise year.
        strConsulta &= " , " & ParametrosSistema.PrefixoSQL & "CPE" & ParametrosSistema.Exercicio & ".dbo.FC_CpfCnpjFormatado(nrCPF,1) nrCPFFormatado "

        strConsulta &= "  FROM PPAPessoa"

        strConsulta &= " WHERE cdPessoa = " & parcdPessoa

        Return supEnumeraSQL(Of PPAPessoa)(strConsulta, Aplicacao.tpOrigemArquitetura.PPA, parDataBasePPA).FirstOrDefault

    End Function

    Public Function ObterPorCPF(ByVal parCPF As Decimal, parDataBasePPA As VBLibrary.DAODatabase) As PPAPessoa _
        Implements IPessoaDAO.ObterPorCPF

        Dim strConsulta As String = " SELECT * "

        strConsulta &= " , " & ParametrosSistema.PrefixoSQL & "CPE" & ParametrosSistema.Exercicio & ".dbo.FC_CpfCnpjFormatado(nrCPF,1) nrCPFFormatado "

        strConsulta &= "  FROM PPAPessoa"

        ' The decimal CPF goes through the shared numeric formatter before being compared with
        ' nrCPF; with several rows for one CPF only the first enumerated one is returned.
        strConsulta &= " WHERE nrCPF = " & FormatacaoStrings.fugAjustaConsultaSQLComNumericoDecimal(parCPF)

        Return supEnumeraSQL(Of PPAPessoa)(strConsulta, Aplicacao.tpOrigemArquitetura.PPA, parDataBasePPA).FirstOrDefault

    End Function

    Public Function ObterProximaNumeracao(parDataBasePPA As VBLibrary.DAODatabase) As Integer _
        Implements IPessoaDAO.ObterProximaNumeracao

        ' The next code is the current maximum plus one, so a table whose highest cdPessoa is 57
        ' yields 58. The 0 argument is the fallback value handed to supValorSQL for the Proximo
        ' column.
        Return supValorSQL("SELECT MAX(cdPessoa) as Proximo " &
                           " FROM PPAPessoa",
                           Aplicacao.tpOrigemArquitetura.PPA,
                           parDataBasePPA, "Proximo", 0) + 1

    End Function

    ''' <summary>
    ''' Returns SQL text instead of running it, listing code, formatted CPF, raw CPF and name,
    ''' ordered by CPF when parOrdenaPorCPF is True and by name otherwise.
    ''' </summary>
    Public Function ObterSQLConsulta(parOrdenaPorCPF As Boolean) As String _
        Implements IPessoaDAO.ObterSQLConsulta

        Dim strConsulta As String = "SELECT cdPessoa "

        strConsulta &= " , " & ParametrosSistema.PrefixoSQL & "CPE" & ParametrosSistema.Exercicio & ".dbo.FC_CpfCnpjFormatado(nrCPF,1) nrCPFFormatado "

        strConsulta &= " , nrCPF"

        strConsulta &= " , nmPessoa "

        strConsulta &= " FROM PPAPessoa"

        strConsulta &= " ORDER BY " & If(parOrdenaPorCPF, "nrCPF", "nmPessoa")

        Return strConsulta

    End Function

    ''' <summary>
    ''' Returns one active person (idSituacao 1) holding the given identifier type at the exact
    ''' organ, unit and subunit on parData, or Nothing when none qualifies. A management unit code
    ''' of 9999 matches any management unit. The query sets no order, so with several qualifying
    ''' people the one returned is whichever comes first.
    ''' </summary>
    Public Function ObterResponsavel(
            parIdentificadorPessoa As TipoIdentificadorPessoaEnum,
            parUnidadeGestora As Integer,
            parOrgao As Integer,
            parUnidade As Integer,
            parSubUnidade As Integer,
            parData As Date,
            parDataBasePPA As VBLibrary.DAODatabase) As PPAPessoa Implements IPessoaDAO.ObterResponsavel

        ' The enum enters the SQL through GetHashCode, which for an Integer-based enum yields its
        ' numeric value. The subquery finds the latest dtVigencia not after parData for the same
        ' person, organ, unit, subunit, management unit and type, among rows whose gestão term
        ' covers parData. For example, validities on days 1 and 20 with parData on day 10 keep day
        ' 1.
        Return supEnumeraSQL(Of PPAPessoa)(
            CType("", AutoStringBuilder) &
                "SELECT PPAPessoa.*" &
                "     , PPAIdentificadorPessoa.dsCargo" &
                "     , PPAIdentificadorPessoa.tpIdentificadorPessoa tipoIdentificadorPessoa" &
                $"    , {ParametrosSistema.PrefixoSQL}CPE{ParametrosSistema.Exercicio}.dbo.FC_CpfCnpjFormatado(nrCPF,1) nrCPFFormatado" &
                "         FROM PPAPessoa" &
                "        INNER JOIN PPAIdentificadorPessoa " &
                "           ON PPAPessoa.cdPessoa = PPAIdentificadorPessoa.cdPessoa" &
                "          AND PPAPessoa.cdUnidadeGestora = PPAIdentificadorPessoa.cdUGPessoa" &
                $"       WHERE (PPAIdentificadorPessoa.cdUnidadeGestora = {parUnidadeGestora} OR {parUnidadeGestora} = 9999)" &
                $"          AND PPAIdentificadorPessoa.cdOrgaoPessoa = {parOrgao}" &
                $"          AND PPAIdentificadorPessoa.cdUnidadePessoa = {parUnidade}" &
                $"          AND PPAIdentificadorPessoa.cdSubunidadePessoa = {parSubUnidade}" &
                "          AND PPAIdentificadorPessoa.idSituacao = 1" &
                $"          AND PPAIdentificadorPessoa.tpIdentificadorPessoa = {parIdentificadorPessoa.GetHashCode()}" &
                "          AND PPAIdentificadorPessoa.dtVigencia = (SELECT MAX(dtVigencia)" &
                "                                                      FROM PPAIdentificadorPessoa Vigencia" &
                $"                                                    WHERE Vigencia.dtVigencia <= {FormatacaoStrings.fugAjustaConsultaSQLComData(parData)}" &
                "                                                       AND Vigencia.cdOrgaoPessoa = PPAIdentificadorPessoa.cdOrgaoPessoa" &
                "                                                       AND Vigencia.cdPessoa = PPAIdentificadorPessoa.cdPessoa" &
                "                                                       AND Vigencia.cdSubunidadePessoa = PPAIdentificadorPessoa.cdSubunidadePessoa" &
                "                                                       AND Vigencia.cdUnidadeGestora = PPAIdentificadorPessoa.cdUnidadeGestora" &
                "                                                       AND Vigencia.cdUnidadePessoa = PPAIdentificadorPessoa.cdUnidadePessoa" &
                $"                                                      AND {FormatacaoStrings.fugAjustaConsultaSQLComData(parData)} >= Vigencia.dtInicioGestao" &
                $"                                                      AND ({FormatacaoStrings.fugAjustaConsultaSQLComData(parData)} <= Vigencia.dtFimGestao OR Vigencia.dtFimGestao IS NULL)" &
                "                                                       AND Vigencia.tpIdentificadorPessoa = PPAIdentificadorPessoa.tpIdentificadorPessoa)",
            Aplicacao.tpOrigemArquitetura.PPA, parDataBasePPA).FirstOrDefault

    End Function

    ''' <summary>
    ''' Applies the same selection as ObterResponsavel but returns every qualifying person as a
    ''' list, empty when none match. For PESSOA_FISICA the organ, unit and subunit filters are left
    ''' out, so matches span every unit under the management unit.
    ''' </summary>
    Public Function ObterResponsaveis(
            parIdentificadorPessoa As TipoIdentificadorPessoaEnum,
            parUnidadeGestora As Integer,
            parOrgao As Integer,
            parUnidade As Integer,
            parSubUnidade As Integer,
            parData As Date,
            parDataBasePPA As VBLibrary.DAODatabase _
        ) As List(Of PPAPessoa) _
        Implements IPessoaDAO.ObterResponsaveis

        ' Assigning a string to AutoStringBuilder and appending with &= lets the query be
        ' assembled piece by piece, which the conditional block below relies on.
        Dim sSQL As AutoStringBuilder = ""
        sSQL &= "SELECT PPAPessoa.*"
        sSQL &= "     , PPAIdentificadorPessoa.dsCargo"
        sSQL &= "     , PPAIdentificadorPessoa.tpIdentificadorPessoa tipoIdentificadorPessoa"
        sSQL &= $"    , {ParametrosSistema.PrefixoSQL}CPE{ParametrosSistema.Exercicio}.dbo.FC_CpfCnpjFormatado(nrCPF,1) nrCPFFormatado"
        sSQL &= "         FROM PPAPessoa"
        sSQL &= "        INNER JOIN PPAIdentificadorPessoa "
        sSQL &= "           ON PPAPessoa.cdPessoa = PPAIdentificadorPessoa.cdPessoa"
        sSQL &= "          AND PPAPessoa.cdUnidadeGestora = PPAIdentificadorPessoa.cdUGPessoa"
        ' Passing 9999 makes the second operand true, lifting the management unit filter for every
        ' row.
        sSQL &= $"       WHERE (PPAIdentificadorPessoa.cdUnidadeGestora = {parUnidadeGestora} OR {parUnidadeGestora} = 9999)"
        ' Even when these filters are skipped, the subquery still correlates on each row's own
        ' organ, unit and subunit, so every unit keeps its own latest validity.
        If (parIdentificadorPessoa <> TipoIdentificadorPessoaEnum.PESSOA_FISICA) Then
            sSQL &= $"          AND PPAIdentificadorPessoa.cdOrgaoPessoa = {parOrgao}"
            sSQL &= $"          AND PPAIdentificadorPessoa.cdUnidadePessoa = {parUnidade}"
            sSQL &= $"          AND PPAIdentificadorPessoa.cdSubunidadePessoa = {parSubUnidade}"
        End If
        sSQL &= "          AND PPAIdentificadorPessoa.idSituacao = 1"
        sSQL &= $"          AND PPAIdentificadorPessoa.tpIdentificadorPessoa = {parIdentificadorPessoa.GetHashCode()}"
        ' Correlated subquery: an outer identifier row survives only if its dtVigencia is the
        ' newest among rows for its own person, unit keys and type that are valid on parData.
        sSQL &= "          AND PPAIdentificadorPessoa.dtVigencia = (SELECT MAX(dtVigencia)"
        sSQL &= "                                                      FROM PPAIdentificadorPessoa Vigencia"
        'Alterando consulta para que ela apresente somente identificadores que possua data menor ou igual a data atual, já que estamos olhando apenas para a vigência
        sSQL &= $"                                                    WHERE Vigencia.dtVigencia <= {FormatacaoStrings.fugAjustaConsultaSQLComData(parData)}"
        'OSMP 151 - Correção da busca dos responsáveis para considerar a Unidade Gestora
        sSQL &= "                                                       AND Vigencia.cdOrgaoPessoa = PPAIdentificadorPessoa.cdOrgaoPessoa"
        sSQL &= "                                                       AND Vigencia.cdPessoa = PPAIdentificadorPessoa.cdPessoa"
        sSQL &= "                                                       AND Vigencia.cdSubunidadePessoa = PPAIdentificadorPessoa.cdSubunidadePessoa"
        sSQL &= "                                                       AND Vigencia.cdUnidadeGestora = PPAIdentificadorPessoa.cdUnidadeGestora"
        sSQL &= "                                                       AND Vigencia.cdUnidadePessoa = PPAIdentificadorPessoa.cdUnidadePessoa"
        ' ALL-1420 - Quando o contrato não possui fim da gestão a validação não pode ser direta, precisa tratar esses outros contratos
        sSQL &= $"                                                      AND {FormatacaoStrings.fugAjustaConsultaSQLComData(parData)} >= Vigencia.dtInicioGestao"
        ' A NULL dtFimGestao counts as an open term, so a term started on or before parData with
        ' no end still qualifies.
        sSQL &= $"                                                      AND ({FormatacaoStrings.fugAjustaConsultaSQLComData(parData)} <= Vigencia.dtFimGestao OR Vigencia.dtFimGestao IS NULL)"
        sSQL &= "                                                       AND Vigencia.tpIdentificadorPessoa = PPAIdentificadorPessoa.tpIdentificadorPessoa)"

        ' ToList runs the enumeration fully, so the returned list holds all matching rows at once.
        Return supEnumeraSQL(Of PPAPessoa)(sSQL,
            Aplicacao.tpOrigemArquitetura.PPA, parDataBasePPA).ToList

    End Function

End Class
