' Reads and writes rows of the CONTRIBUINTE_REINF table for a ContribuinteReinf, using the SQL
' helpers supEnumeraSQL, supExecutaSQL and supValorSQL against the DAODatabase each caller passes
' in. Every statement is built as a single string: CamposContribuinte supplies the shared column
' list for the readers, and the insert and update write the same columns in the same order.
' Lookups are by ID, by management unit, by unit plus effective date, or by the latest effective
' date up to ParametrosSistema.Exercicio. ObterSQLConsulta only returns query text and does not
' run it.
Imports System.Linq
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.REINF.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports VBLibrary

Public Class ContribuinteReinfDAO
    Implements IContribuinteReinfDAO, IDisposable

#Region " Destructors / Desctructors "

    ''' <summary>
    ''' The class holds no state, so disposing only suppresses finalization.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#Region " Funções Privadas"

    ''' <summary>
    ''' Passing False drops the leading ID column. Each column ends with a comma except the last,
    ''' which ends with a space so that FROM can follow directly in the caller's string.
    ''' </summary>
    Private Function CamposContribuinte(parIncluirId As Boolean) As String
        Dim sql As New AutoStringBuilder("")

        If parIncluirId Then
            sql &= "CONTRIBUINTE_REINF.ID, "
        End If

        sql &= "CONTRIBUINTE_REINF.DT_VIGENCIA, "
        sql &= "CONTRIBUINTE_REINF.CD_UNIDADE_GESTORA, "
        sql &= "CONTRIBUINTE_REINF.NR_CNPJ_CONTRIBUINTE, "
        sql &= "CONTRIBUINTE_REINF.CD_OBRIGATORIEDADE_ECD, "
        sql &= "CONTRIBUINTE_REINF.CD_SITUACAO_CONTRIBUINTE, "
        sql &= "CONTRIBUINTE_REINF.TIPO_ENTE_FEDERATIVO, "
        sql &= "CONTRIBUINTE_REINF.NR_CNPJ_VINCULADO, "
        sql &= "CONTRIBUINTE_REINF.CD_CLASSIFICACAO_TRIBUTARIA, "
        sql &= "CONTRIBUINTE_REINF.NOME_CONTATO_GARMETIX, "
        sql &= "CONTRIBUINTE_REINF.NR_TELEFONE_GARMETIX, "
        sql &= "CONTRIBUINTE_REINF.EMAIL_CONTATO_GARMETIX, "
        sql &= "CONTRIBUINTE_REINF.CD_NATUREZA_JURIDICA, "
        sql &= "CONTRIBUINTE_REINF.ID_FORMA_ENVIO, "
        sql &= "CONTRIBUINTE_REINF.DT_FINAL_VIGENCIA "

        Return sql
    End Function

#End Region
#Region "Métodos Get"
    ''' <summary>
    ''' The match on DT_VIGENCIA is an exact equality against a date-and-time literal, so a stored
    ''' time part must match too. FirstOrDefault yields the type's default (Nothing for a class)
    ''' when no row matches, and the first row when several do.
    ''' </summary>
    Public Function Obter(parDataVigencia As Date, parCodigoUnidadeGestora As Integer, parDataBasePPA As VBLibrary.DAODatabase) As ContribuinteReinf Implements IContribuinteReinfDAO.Obter
        Dim retorno = supEnumeraSQL(Of ContribuinteReinf)("" &
                                $" SELECT {CamposContribuinte(True)}" &
                                "   FROM CONTRIBUINTE_REINF " &
                                $"  WHERE DT_VIGENCIA = {parDataVigencia.ToSqlComDataHora} " &
                                $"    AND CD_UNIDADE_GESTORA = {parCodigoUnidadeGestora.ToString}", 512, parDataBasePPA).FirstOrDefault

        Return retorno
    End Function

    ''' <summary>
    ''' The row is found by primary ID; the result is the default when the ID is absent.
    ''' </summary>
    Public Function Obter(parId As Integer, parDataBasePPA As VBLibrary.DAODatabase) As ContribuinteReinf Implements IContribuinteReinfDAO.Obter
        Dim retorno = supEnumeraSQL(Of ContribuinteReinf)("" &
                                $" SELECT {CamposContribuinte(True)}" &
                                "   FROM CONTRIBUINTE_REINF " &
                                $"  WHERE ID = {parId.ToString} ", 512, parDataBasePPA).FirstOrDefault

        Return retorno
    End Function

    ''' <summary>
    ''' This returns every row of the unit, across all effective dates, in no ORDER BY order; it is
    ''' an empty list when the unit has none.
    ''' </summary>
    Public Function ObterListaPorUG(parCodigoUnidadeGestora As Integer, parDataBasePPA As VBLibrary.DAODatabase) As List(Of ContribuinteReinf) Implements IContribuinteReinfDAO.ObterListaPorUG
        Dim retorno = supEnumeraSQL(Of ContribuinteReinf)("" &
                                $" SELECT {CamposContribuinte(True)}" &
                               $" FROM CONTRIBUINTE_REINF " &
                               $" WHERE CD_UNIDADE_GESTORA = {parCodigoUnidadeGestora.ToString}", 512, parDataBasePPA).ToList()
        Return retorno
    End Function

    ''' <summary>
    ''' This is the same query as ObterListaPorUG but keeps only the first row. With no ORDER BY,
    ''' which effective date comes back is not fixed by the query.
    ''' </summary>
    Public Function ObterPorUG(parCodigoUnidadeGestora As Integer, parDataBasePPA As VBLibrary.DAODatabase) As ContribuinteReinf Implements IContribuinteReinfDAO.ObterPorUG
        Dim retorno = supEnumeraSQL(Of ContribuinteReinf)("" &
                                $" SELECT {CamposContribuinte(True)}" &
                               $" FROM CONTRIBUINTE_REINF " &
                               $" WHERE CD_UNIDADE_GESTORA = {parCodigoUnidadeGestora.ToString}", 512, parDataBasePPA).FirstOrDefault
        Return retorno

    End Function
#End Region
#Region "Métodos Insert, Update, Delete"
    ''' <summary>
    ''' ID is not in the column list, so the database must supply it. The VALUES order must track
    ''' the column order one for one. Enums written with ToString("D") become their numeric value,
    ''' and the text fields go through ToSqlComString.
    ''' </summary>
    Public Function Adicionar(parContribuinte As ContribuinteReinf, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IContribuinteReinfDAO.Adicionar
        Dim resultado = supExecutaSQL(
                            "INSERT INTO CONTRIBUINTE_REINF " &
                            "(" &
                            " DT_VIGENCIA " &
                            ",CD_UNIDADE_GESTORA " &
                            ",NR_CNPJ_CONTRIBUINTE " &
                            ",CD_OBRIGATORIEDADE_ECD " &
                            ",CD_SITUACAO_CONTRIBUINTE " &
                            ",TIPO_ENTE_FEDERATIVO " &
                            ",NR_CNPJ_VINCULADO " &
                            ",CD_CLASSIFICACAO_TRIBUTARIA " &
                            ",NOME_CONTATO_GARMETIX " &
                            ",NR_TELEFONE_GARMETIX " &
                            ",EMAIL_CONTATO_GARMETIX " &
                            ",CD_NATUREZA_JURIDICA " &
                            ",ID_FORMA_ENVIO " &
                            ",DT_FINAL_VIGENCIA) " &
                            "VALUES " &
                            "(" &
                            $"  {parContribuinte.DataVigenciaContribuinte.ToSqlComDataHora}" &
                            $", {parContribuinte.CodigoUnidadeGestora}" &
                            $", {parContribuinte.NumeroCNPJ}" &
                            $", {parContribuinte.CodigoObrigatoriedadeECD.ToString("D")}" &
                            $", {parContribuinte.CodigoSituacao.ToString("D")}" &
                            $", {parContribuinte.TipoEnteFederativo.ToString("D")}" &
                            $", {parContribuinte.NumeroCNPJVinculado}" &
                            $", {parContribuinte.CodigoClassificacaoTributaria.GetHashCode}" &
                            $", {parContribuinte.NomeContatoGARMETIX.ToSqlComString}" &
                            $", {parContribuinte.NumeroTelefoneGARMETIX.ToSqlComString}" &
                            $", {parContribuinte.EmailContatoGARMETIX.ToSqlComString}" &
                            $", {parContribuinte.CodigoNaturezaJuridica}" &
                            $", {parContribuinte.FormaEnvioConsolidada.GetHashCode}" &
                            $", {parContribuinte.DataFinalVigenciaContribuinte.ToSqlComDataHora}" &
                            ")", 512, parDataBasePPA)

        ' This returns whatever supExecutaSQL reports for the statement.
        Return resultado
    End Function

    ''' <summary>
    ''' Every column except ID is overwritten, including the unit and the effective date, so the
    ''' caller must pass a fully loaded object. The row is chosen by parContribuinte.Id, and an Id
    ''' with no row changes nothing.
    ''' </summary>
    Public Function Atualizar(parContribuinte As ContribuinteReinf, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IContribuinteReinfDAO.Atualizar
        Dim resultado = supExecutaSQL(
                            "UPDATE CONTRIBUINTE_REINF " &
                            " SET " &
                            $"  DT_VIGENCIA = {parContribuinte.DataVigenciaContribuinte.ToSqlComDataHora}" &
                            $", CD_UNIDADE_GESTORA = {parContribuinte.CodigoUnidadeGestora}" &
                            $", NR_CNPJ_CONTRIBUINTE = {parContribuinte.NumeroCNPJ}" &
                            $", CD_OBRIGATORIEDADE_ECD = {parContribuinte.CodigoObrigatoriedadeECD.ToString("D")}" &
                            $", CD_SITUACAO_CONTRIBUINTE = {parContribuinte.CodigoSituacao.ToString("D")}" &
                            $", TIPO_ENTE_FEDERATIVO = {parContribuinte.TipoEnteFederativo.ToString("D")}" &
                            $", NR_CNPJ_VINCULADO = {parContribuinte.NumeroCNPJVinculado}" &
                            $", CD_CLASSIFICACAO_TRIBUTARIA = {parContribuinte.CodigoClassificacaoTributaria.GetHashCode}" &
                            $", NOME_CONTATO_GARMETIX = {parContribuinte.NomeContatoGARMETIX.ToSqlComString}" &
                            $", NR_TELEFONE_GARMETIX = {parContribuinte.NumeroTelefoneGARMETIX.ToSqlComString}" &
                            $", EMAIL_CONTATO_GARMETIX = {parContribuinte.EmailContatoGARMETIX.ToSqlComString}" &
                            $", CD_NATUREZA_JURIDICA = {parContribuinte.CodigoNaturezaJuridica}" &
                            $", ID_FORMA_ENVIO = {parContribuinte.FormaEnvioConsolidada.GetHashCode}" &
                            $", DT_FINAL_VIGENCIA = {parContribuinte.DataFinalVigenciaContribuinte.ToSqlComDataHora}" &
                            $" WHERE ID = {parContribuinte.Id}", 512, parDataBasePPA)

        Return resultado
    End Function

    ''' <summary>
    ''' This deletes only the row with that ID; other effective dates of the same unit stay.
    ''' </summary>
    Public Function Excluir(parId As Integer, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IContribuinteReinfDAO.Excluir
        Dim resultado = supExecutaSQL(
                            "  DELETE FROM CONTRIBUINTE_REINF " &
                            $" WHERE ID = {parId}", 512, parDataBasePPA)

        Return resultado
    End Function
#End Region

    ''' <summary>
    ''' This builds the query text without running it. The column aliases (DataVigenciaContribuinte,
    ''' NumeroCNPJ) name the result fields. Rows are limited to effective dates in the current
    ''' Exercicio year and joined to the unit description from FC_PPAUnidadeGestora for that year.
    ''' GROUP BY folds rows that share date, CNPJ and description into one line, ordered by date.
    ''' </summary>
    Public Function ObterSQLConsulta(parCodigoUnidadeGestora As Integer) As String Implements IContribuinteReinfDAO.ObterSQLConsulta
        Dim funcCNPJ As New FuncoesCNPJ

        Return "" &
            " SELECT DT_VIGENCIA AS DataVigenciaContribuinte, " &
            $"       {funcCNPJ.FormatarCampoSQL(TCNPJConsulta.FormatadoSemPontos, "NR_CNPJ_CONTRIBUINTE", "NumeroCNPJ")}, " &
            "        PPAUnidadeGestora.DSUNIDADEGESTORA " &
            "   FROM CONTRIBUINTE_REINF " &
            $"   JOIN FC_PPAUnidadeGestora({ParametrosSistema.Exercicio}) PPAUnidadeGestora  " &
            "     ON PPAUnidadeGestora.cdUnidadeGestora = CONTRIBUINTE_REINF.CD_UNIDADE_GESTORA " &
            $" WHERE CD_UNIDADE_GESTORA = {parCodigoUnidadeGestora.ToString}" &
            $"   AND YEAR(DT_VIGENCIA) = {ParametrosSistema.Exercicio}" &
            "  GROUP BY DT_VIGENCIA, NR_CNPJ_CONTRIBUINTE, DSUNIDADEGESTORA" &
            "  ORDER BY DT_VIGENCIA "
    End Function

    ''' <summary>
    ''' The correlated subquery picks, per unit, the latest DT_VIGENCIA whose year is at most
    ''' Exercicio, and the outer query keeps that unit's rows on that date. For example, a unit with
    ''' dates in 2022, 2024-03 and 2026 under Exercicio 2024 returns the 2024-03 row. A unit whose
    ''' dates all fall after Exercicio gets NULL from MAX, so none of its rows match and it is left
    ''' out.
    ''' </summary>
    Public Function ObterListaContribuinteVigente(parDataBasePPA As VBLibrary.DAODatabase) As List(Of ContribuinteReinf) Implements IContribuinteReinfDAO.ObterListaContribuinteVigente
        Dim resultado = supEnumeraSQL(Of ContribuinteReinf)("" &
                                           $" SELECT {CamposContribuinte(True)}" &
                                           $" FROM CONTRIBUINTE_REINF " &
                                           $" WHERE DT_VIGENCIA = (SELECT MAX(VIG.DT_VIGENCIA) FROM CONTRIBUINTE_REINF VIG" &
                                           $"                      WHERE YEAR(VIG.DT_VIGENCIA) <= {ParametrosSistema.Exercicio} " &
                                           $"                        AND  VIG.CD_UNIDADE_GESTORA = CONTRIBUINTE_REINF.CD_UNIDADE_GESTORA) " &
                                           $"  ORDER BY CD_UNIDADE_GESTORA ", 512, parDataBasePPA
                                       ).ToList()

        Return resultado
    End Function

    ''' <summary>
    ''' An ID of 0 is treated as the latest. Otherwise the method looks for any row with
    ''' CD_UNIDADE_GESTORA = 0 and a larger ID; supValorSQL falls back to 0 when nothing is found.
    ''' For example, with parId 5 and such a row at ID 7, the result is False.
    ''' </summary>
    Public Function EhUltimaDataVigencia(parId As Integer, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IContribuinteReinfDAO.EhUltimaDataVigencia
        Dim resultado As Boolean

        If parId = 0 Then
            resultado = True
        ElseIf CInt(supValorSQL($"SELECT TOP 1 ID FROM CONTRIBUINTE_REINF WHERE CD_UNIDADE_GESTORA = 0 AND ID > {parId}", 512, parDataBasePPA, "ID", 0)) > 0 Then
            resultado = False
        Else
            resultado = True
        End If

        Return resultado
    End Function

End Class
