/*
 * Builds reintegration event records. ObterDadosEvento stores the rectification indicator in an
 * instance field, then ObterEventoReintegracao reads reintegration rows through
 * ObterDadosReintegracao. Each row becomes a dynamic ExpandoCustom with event header, employer,
 * link and reintegration groups. The rows come from a Dapper query joining Funcionario, Pessoa and
 * VinculoEmpregaticio, filtered by matricula and contract.
 */
using System.Collections.Generic;
using GARMETIX.eSocial.GP.DAL;
using System.Text;
using System.Data;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using Dapper;
using GARMETIX.eSocial.Layouts.Comuns;
using System.Linq;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.GP.Utils;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    /// <summary>
    /// Evento que contém as informações relativas à reintegração do trabalhador. 
    /// </summary>
    public class DAOS2298 : DAOEventosNaoPeriodicosGP
    {
        /// <summary>
        /// Set by ObterDadosEvento on each call and read during mapping, so the mapping depends on
        /// that public entry running first.
        /// </summary>
        private int _indRetif;

        public DAOS2298(IConexoesGP conexoes) : base(conexoes)
        {
        }

        public virtual List<dynamic> ObterDadosEvento(ChaveS2298 chave, int indRetif)
        {
            // Must be assigned before the mapping below, which copies it into every event and uses
            // it to decide on nrRecibo.
            _indRetif = indRetif;
            return ObterEventoReintegracao(chave);
        }

        /// <summary>
        /// Obtém os dados da reintegração para montagem do evento
        /// </summary>
        private List<dynamic> ObterEventoReintegracao(ChaveS2298 chave)
        {
            List<dynamic> listaEventos = new List<dynamic>();

            List<dynamic> reintegracao = ObterDadosReintegracao(chave);

            // One event is built per returned row, so no rows gives an empty list.
            foreach (var item in reintegracao)
            {
                dynamic evento = new ExpandoCustom();
                // Header groups are fetched again for each row from inherited lookups keyed only
                // by the company code.
                evento.Id = ObterIdEvento(chave.CdEmpresa);
                evento.ideEvento = ObterIdeEvento(chave.CdEmpresa);
                evento.ideEvento.indRetif = _indRetif;
                // For indicator 2, a receipt number is attached with a fixed value; any other
                // value leaves nrRecibo unset.
                if (_indRetif == 2)
                    evento.nrRecibo = "00000000000000000000";
                evento.ideEmpregador = ObterIdeEmpregador(chave.CdEmpresa);
                evento.ideVinculo = new ExpandoCustom();
                // These dynamic reads rely on the column aliases in ObterDadosReintegracao
                // matching the property names used here.
                evento.ideVinculo.cdEmpresa = item.cdEmpresa;
                evento.ideVinculo.cpfTrab = item.cpfTrab;
                evento.ideVinculo.matricula = item.matricula;
                evento.ideVinculo.sqContrato = item.contrato;
                evento.infoReintegr = new ExpandoCustom();
                evento.infoReintegr.tpReint = item.tpReint;
                evento.infoReintegr.nrProcJud = item.nrProcJud;
                evento.infoReintegr.nrLeiAnistia = item.nrLeiAnistia;
                // Both dates come from the same dtReintegracao column, so they always hold equal
                // values.
                evento.infoReintegr.dtEfetRetorno = item.dtEfetRetorno;
                evento.infoReintegr.dtEfeito = item.dtEfeito;
                listaEventos.Add(evento);
            }

            return listaEventos;
        }

        /// <summary>
        /// Obtém os dados da reintegração do funcionário
        /// </summary>
        private List<dynamic> ObterDadosReintegracao(ChaveS2298 chave)
        {
            StringBuilder sb = new StringBuilder();

            // The company code is written into the SQL as literal text, so every row carries the
            // key's company.
            sb.AppendLine(" SELECT " + chave.CdEmpresa.ToString() + " as cdEmpresa,  ");
            // FORMAT pads the CPF to eleven digits, e.g. 1234567890 becomes 01234567890.
            sb.AppendLine("        FORMAT(P.NrCpf, '00000000000') as cpfTrab,  ");
            sb.AppendLine("        F.CD_MATRICULA_ESOCIAL as matricula,  ");
            sb.AppendLine("        F.sqContrato as contrato, ");
            sb.AppendLine("        F.dtReintegracao as dtEfeito,  ");
            sb.AppendLine("        F.dtReintegracao as dtEfetRetorno,  ");
            // The subquery maps the stored item id to its CD_ITEM in eSocial_CampoItem, cast to
            // int.
            sb.AppendLine("        CAST((SELECT CD_ITEM FROM " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.eSocial_CampoItem WHERE ID = F.cdTipoReintegracao) AS INT) as tpReint,  ");
            // Strips "LEI" and all spaces from the item description, e.g. "LEI 1234" gives "1234".
            sb.AppendLine("        REPLACE(REPLACE((SELECT DS_ITEM FROM GPGCETIL.dbo.eSocial_CampoItem WHERE ID = F.nrLeiAnistia), 'LEI', ''), ' ', '') as nrLeiAnistia,  ");
            sb.AppendLine("        REPLACE(REPLACE((SELECT DS_ITEM FROM GPGCETIL.dbo.eSocial_CampoItem WHERE ID = F.nrLeiAnistia), 'LEI', ''), ' ', '') as nrLeiAnistia, ");
            sb.AppendLine("        F.nrProcessoJudicialReintegracao AS nrProcJud ");
            sb.AppendLine("    FROM Funcionario F, ");
            sb.AppendLine("         Pessoa P, ");
            sb.AppendLine("         VinculoEmpregaticio V ");
            sb.AppendLine("    WHERE P.cdPessoa = F.cdPessoa ");
            sb.AppendLine("      AND V.cdVinculoEmpregaticio = F.cdVinculoEmpregaticio ");
            sb.AppendLine("      AND F.cdMatricula = @cdMatricula ");
            sb.AppendLine("      AND F.sqContrato = @sqContrato ");

            // The connection is chosen by company code; using disposes it after ToList has
            // materialized the rows.
            using (IDbConnection cn = Conexoes.ObterConexao(chave.CdEmpresa).Connection)
            {
                cn.Open();
                // Dapper binds the anonymous object's properties to @cdMatricula and @sqContrato.
                return cn.Query<dynamic>(sb.ToString(), new { chave.CdMatricula, chave.SqContrato }).ToList();
            }
        }
    }
}
