/*
 * Builds the data for the S-2306 layout from two private helpers. One copies address fields from a
 * dynamic street-position object onto a dynamic item. The other assembles a text SQL query that
 * reads each worker's registration, category, position, CBO and salary as of a reference date. The
 * query expects the caller to bind @dtRef, @dtRefFim, @cdMatricula and @sqContrato.
 */
using GARMETIX.eSocial.DAL;
using System.Text;
using Dapper;
using GARMETIX.eSocial.Utils;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.GP.AcessoDados.Bancos;
using GARMETIX.Extrator.DAL;
using System.Data.SqlClient;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    /// <summary>
    /// Implementação de métodos para geração do leiaute do evento S-2306 do E-Social
    /// </summary>
    public partial class DAOS2306 : DAOEventosNaoPeriodicosGP
    {
        /// <summary>
        /// Atualiza o endereço do item com os dados da posição do logradouro do Servidor
        /// </summary>
        /// <param name="item"></param>
        /// <param name="posicaoLogradouro">Posição do Logradouro</param>
        private void AtualizarEnderecoPosicaoLogradouro(dynamic item, dynamic posicaoLogradouro)
        {
            // Both arguments are dynamic, so each member is resolved only when the line runs, and
            // a mismatched name fails at that moment.
            item.dscLograd = posicaoLogradouro.dscLograd;
            item.nrLograd = posicaoLogradouro.nrLograd;
            item.bairro = posicaoLogradouro.bairro;
            item.cep = posicaoLogradouro.cep;
            item.codMunic = posicaoLogradouro.codMunic;
            // The source property is read as UF in upper case but written to uf, while cdUF keeps
            // the same name on both sides.
            item.uf = posicaoLogradouro.UF;
            item.cdUF = posicaoLogradouro.cdUF;
        }
        /// <summary>
        /// Monta o SQL que busca as informações do trabalhador vigente no periodo que está sendo
        /// montado o layout do evento S-2306
        /// </summary>
        /// <param name="ambienteESocial">Ambiente do eSocial</param>
        /// <returns></returns>
        private StringBuilder ObterSQLBuscaTrabalhador(EnumAmbienteESocial ambienteESocial, int cdMatricula, int sqContrato)
        {
            var sql = new StringBuilder();

            // The query covers every worker only when both keys are zero or negative: cdMatricula
            // 10 with sqContrato 0 still gives false and applies the filter with sqContrato 0.
            bool todosServidores = ( cdMatricula <= 0 && sqContrato <= 0 ); 

            sql.AppendLine("SELECT ");

            // In the restricted production environment the result is capped at 1000 rows.
            if (ambienteESocial == EnumAmbienteESocial.ProducaoRestrita)
            {
                sql.AppendLine("TOP(1000) ");
            }
            // The company code is embedded as literal text, so every returned row carries the
            // company of _empresa.
            sql.AppendLine(" " + _empresa.CdEmpresa.ToString() + " cdEmpresa, ");
            sql.AppendLine("       @dtRef dtRef, ");
            // @cdMatricula and @sqContrato are echoed back as columns even when no worker filter
            // is added, so they must always be bound.
            sql.AppendLine("       @cdMatricula cdMatricula, ");
            sql.AppendLine("       @sqContrato sqContrato, ");
            sql.AppendLine("       P.cdPessoa ,");
            // For a numeric CPF, the custom format pads with leading zeros to 11 digits, e.g.
            // 1234567890 becomes 01234567890.
            sql.AppendLine("       FORMAT(P.nrCPF, '00000000000') as cpfTrab ,");
            sql.AppendLine("       CT.CD_CATEGORIA_TRABALHADOR codCateg, ");
            sql.AppendLine("       C.DsCargo nmCargo,");
            // STR right-aligns each code in a fixed width and the spaces are then turned into
            // zeros, e.g. group 2521 and code 5 give "2521" + "05" = "252105".
            sql.AppendLine("       REPLACE(STR(ISNULL(CAST(C.cdGrupoCboCargo AS VARCHAR), ''), 4), SPACE(1), '0') + ");
            sql.AppendLine("       REPLACE(STR(ISNULL(CAST(C.cdCboCargo AS VARCHAR), ''), 2), SPACE(1), '0') AS CBOCargo, ");
            sql.AppendLine("       VE.tpRegimeContrato tpRegTrab,");
            sql.AppendLine("       VE.tpInss tpRegPrev,");
            sql.AppendLine("       F.tpPagamento undSalFixo,");
            sql.AppendLine("       F.dsSalarioVariavel dscSalVar,");
            sql.AppendLine("       F.cd_matricula_esocial as cdMatriculaESocial,");
            sql.AppendLine("       FFH2.vrSalFx ");
            sql.AppendLine("  FROM FUNCIONARIO F");
            sql.AppendLine("  INNER JOIN PESSOA P ON P.cdPessoa = F.cdPessoa");
            sql.AppendLine("  INNER JOIN VinculoEmpregaticio VE ON VE.cdvinculoempregaticio = F.cdvinculoempregaticio");
            // The category table lives in another database, addressed by its full name. The LEFT
            // JOIN keeps workers with no category, leaving codCateg null.
            sql.AppendLine("  LEFT JOIN " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.eSocial_Categoria_Trabalhador CT ON CT.PKID = VE.cdCategoriaTrabalhador_eSocial");
            sql.AppendLine("  LEFT JOIN Cargo C ON C.cdCargo = F.cdCargo");
            // Picks the function movement in force at @dtRef, preferring the latest start. An open
            // end date counts as 12/31/2999.
            sql.AppendLine(" OUTER APPLY (SELECT TOP 1 MF.cdFuncao cdCargoMF, C.cdTpProvimento tpProvMF");
            sql.AppendLine("                FROM MovimentoFuncao MF");
            sql.AppendLine("               INNER JOIN Cargo C ON C.cdCargo = MF.cdFuncao");
            sql.AppendLine("               WHERE MF.cdMatricula = F.cdMatricula");
            sql.AppendLine("                 AND MF.SqContrato = F.sqContrato");
            sql.AppendLine("                 AND MF.dtInicio <= @dtRef");
            sql.AppendLine("                 AND COALESCE(MF.dtFim, '12/31/2999') >= @dtRef");
            sql.AppendLine("               ORDER BY MF.dtInicio DESC) MF");
            // Finds the earliest competence on the current position, meaning the function from MF
            // or else F.cdCargo. For each competence it counts only the header row with the
            // highest tpRegistro.
            sql.AppendLine(" OUTER APPLY (SELECT MIN(FFH.dtCompetencia) dtIngrCarr");
            sql.AppendLine("                FROM FichaFinanceiraHeader FFH");
            sql.AppendLine("               WHERE FFH.cdMatricula = F.cdMatricula");
            sql.AppendLine("                 AND FFH.sqContrato = F.sqContrato");
            sql.AppendLine("                 AND FFH.cdCargo = COALESCE(MF.cdCargoMF, F.cdCargo)");
            sql.AppendLine("                 AND FFH.tpRegistro = (SELECT TOP 1 FFH1.tpRegistro");
            sql.AppendLine("                                         FROM FichaFinanceiraHeader FFH1");
            sql.AppendLine("                                        WHERE FFH1.cdMatricula = FFH.cdMatricula");
            sql.AppendLine("                                          AND FFH1.sqContrato = FFH.sqContrato");
            sql.AppendLine("                                          AND FFH1.dtCompetencia = FFH.dtCompetencia");
            sql.AppendLine("                                        ORDER BY FFH1.tpRegistro DESC)) FFH");
            // Takes the salary from the header at @dtRef. The fixed salary is used unless it is
            // null or zero, in which case the band salary is used. With no header for that date,
            // vrSalFx is null.
            sql.AppendLine(" OUTER APPLY (SELECT  case isnull(FFH.vlSalarioFixo,0) when 0 then FFH.vlSalarioFaixa else FFH.vlSalarioFixo end as vrSalFx ");
            sql.AppendLine("                FROM FichaFinanceiraHeader FFH ");
            sql.AppendLine("               WHERE FFH.cdMatricula = F.cdMatricula");
            sql.AppendLine("                 AND FFH.sqContrato = F.sqContrato");
            sql.AppendLine("                 AND FFH.dtCompetencia = @dtRef");
            sql.AppendLine("                 AND FFH.tpRegistro = (SELECT TOP 1 FFH1.tpRegistro");
            sql.AppendLine("                                         FROM FichaFinanceiraHeader FFH1");
            sql.AppendLine("                                        WHERE FFH1.cdMatricula = FFH.cdMatricula");
            sql.AppendLine("                                          AND FFH1.sqContrato = FFH.sqContrato");
            sql.AppendLine("                                          AND FFH1.dtCompetencia = FFH.dtCompetencia");
            sql.AppendLine("                                        ORDER BY FFH1.tpRegistro DESC)) FFH2");
            // Considerar apenas trabalhadores ativos e sem rescisão até o fim do período
            sql.AppendLine(" WHERE F.inSituacaoFuncional = 1 ");
            // A worker with no termination date is treated as ending on 12/31/2999 and is
            // therefore kept.
            sql.AppendLine("   AND COALESCE(F.dtRescisao, '12/31/2999') > @dtRefFim ");

            if (!todosServidores)
            {
                // Limits the result to the single contract identified by the registration and
                // contract sequence.
                sql.AppendLine("   AND (F.cdMatricula = @cdMatricula and F.sqContrato = @sqContrato)");
            }
            return sql;
        }
    }
}
