/*
 * Assembles eSocial process-table event payloads as dynamic objects from process rows and their
 * suspension rows, read through Dapper. ObterDadosEvento picks the path by operation. Inclusion
 * and alteration query the process rows for the key's inscription and build one event per row:
 * base-class identification blocks plus an infoProcesso block made of ideProcesso and dadosProc.
 * Exclusion builds a single event from the key alone, without querying. Each query opens its own
 * connection from Conexoes.ConexaoGPG and disposes it afterwards, and the suspension query runs
 * once per process row.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Dapper;
using GARMETIX.eSocial.DAL;
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.GP.AcessoDados;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.GP.Utils;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Layouts;
using System.Text;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
	public class DAOS1070 : DAOEventosTabelaGP
	{
        public DAOS1070(IConexoesGP conexoes) : base(conexoes)
        {
        }

        #region ObterDadosEvento

        /// <summary>
        /// Returns an empty list for any operation other than the three handled, and also for
        /// inclusion or alteration when the query finds no process rows.
        /// </summary>
        public List<dynamic> ObterDadosEvento(ChaveS1070 chave, EnumOperacaoEvento operacao)
        {
            List<dynamic> ListEventos = new List<dynamic>();

            if (operacao == EnumOperacaoEvento.Inclusao || operacao == EnumOperacaoEvento.Alteracao)
            {

                // The cast holds because ObterDadosProcesso returns Dapper's rows materialised
                // with ToList, so each item exposes the SQL column aliases as members.
                foreach (var item in (List<dynamic>)ObterDadosProcesso(chave))
                {
                    dynamic evt = new ExpandoCustom();
                    // Identificação
                    evt.Id = ObterIdEvento(chave.CdEmpresa);
                    evt.ideEvento = ObterIdeEvento(chave.CdEmpresa);
                    evt.ideTransmissor = ObterIdeTransmissor();
                    evt.ideEmpregador = ObterIdeEmpregador(chave.CdEmpresa);

                    evt.infoProcesso = ObterInfoProcesso(chave, item);
                    // Only alteration carries novaValidade; inclusion events have no such member
                    // at all.
                    if (operacao == EnumOperacaoEvento.Alteracao)
                        evt.novaValidade = ObternovaValidade(chave);

                    ListEventos.Add(evt);
                }
            }
            else if (operacao == EnumOperacaoEvento.Exclusao) //Exclusão
            {
                dynamic evt = new ExpandoCustom();
                // Identificação
                evt.Id = ObterIdEvento(chave.CdEmpresa);
                evt.ideEvento = ObterIdeEvento(chave.CdEmpresa);
                evt.ideTransmissor = ObterIdeTransmissor();
                evt.ideEmpregador = ObterIdeEmpregador(chave.CdEmpresa);

                // Exclusion takes type, number and validity straight from the key, so it works
                // even if the process row no longer exists in the table.
                evt.ideProcesso = ObterIdeProcessoExclusao(chave);
                ListEventos.Add(evt);
            }
            return ListEventos;
        }

        private dynamic ObterDadosProcesso(ChaveS1070 chave)
        {
            var sql = new StringBuilder();
            sql.AppendLine(" SELECT PAJ.ID              ");
            sql.AppendLine("        ,ISNULL(tpP.CD_Item, 0)      as tpProc ");
            sql.AppendLine("        ,nrProcesso       as nrProc");
            sql.AppendLine("        ,inA.CD_Item      as indAutoria");
            sql.AppendLine("        ,ISNULL(inMP.CD_Item, 0)     as indMatProc");
            sql.AppendLine("        ,PAJ.ufVara       as ufVara");
            sql.AppendLine("        ,UF.cdUF          as cdUf");
            sql.AppendLine("        ,PAJ.codMunicipio as codMunic");
            sql.AppendLine("        ,PAJ.idVara       as idVara");
            sql.AppendLine("        ,PAJ.dsObservacao as observacao");
            sql.AppendLine("  FROM PROCESSOADMJUD PAJ");
            // Being an inner join, a process whose tpProcesso has no matching eSocial_CampoItem
            // row is left out of the result entirely.
            sql.AppendLine("  INNER JOIN eSocial_CampoItem tpP ON tpP.ID = PAJ.tpProcesso");
            sql.AppendLine("   LEFT JOIN eSocial_CampoItem inA ON inA.ID = PAJ.indAutoria");
            sql.AppendLine("   LEFT JOIN eSocial_CampoItem inMP ON inMP.ID = PAJ.indMatProc");
            // Joins on the state acronym to get the numeric state code cdUf, which
            // ObterDadosProcJud prefixes to the municipality code.
            sql.AppendLine("   LEFT JOIN UnidadeFederacao UF ON UF.sgUF = PAJ.ufVara");
            sql.AppendLine("  WHERE PAJ.tpInscricao = @tpInscricao ");
            sql.AppendLine("    AND PAJ.nrInscricao = @nrInscricao ");
            // With NrProc null or empty, every process of the inscription is returned and one
            // event is built per process; otherwise the type code and number narrow it to the
            // matching process.
            if (chave.NrProc != "" && chave.NrProc != null)
            {
                sql.AppendLine("    AND tpP.CD_Item = @tpProc ");
                sql.AppendLine("    AND PAJ.nrProcesso = @nrProc ");
            }
             using (var db = Conexoes.ConexaoGPG.Connection)
            {
                db.Open();
                return db.Query(sql.ToString(), new { tpProc = chave.TpProc, nrProc = chave.NrProc, tpInscricao = chave.TpInsc, nrInscricao = chave.NrInsc }).ToList();
            }
        }

        private dynamic ObterInfoProcesso(ChaveS1070 chave, dynamic item)
        {
            dynamic infoProc = new ExpandoCustom();

            infoProc.ideProcesso = ObterideProcesso(chave, item);
            infoProc.dadosProc = ObterDadosProc(chave, item);

            return infoProc;
        }
        
        private dynamic ObternovaValidade(ChaveS1070 chave)
        {
            dynamic novaValidade = new ExpandoCustom();

            // DateTime.MinValue marks an unset start; a set date is reduced to four-digit year and
            // two-digit month, dropping the day.
            if (chave.IniValid != DateTime.MinValue)
                novaValidade.iniValid = chave.IniValid.ToString("yyyy-MM");
            else
                novaValidade.iniValid = null;
            // Both MinValue and MaxValue are treated as an open end, so either yields a null
            // fimValid.
            if (chave.FimValid != DateTime.MaxValue && chave.FimValid != DateTime.MinValue)
                novaValidade.fimValid = chave.FimValid.ToString("yyyy-MM");
            else
                novaValidade.fimValid = null;

            return novaValidade;
        }

        /// <summary>
        /// Reads no data from the database; tpProc and nrProc must already be filled in the key,
        /// since nothing here checks them.
        /// </summary>
        public dynamic ObterIdeProcessoExclusao(ChaveS1070 chave)
        {
            dynamic ideProc = new ExpandoCustom();
            /* Esse evento se constitui apenas de informações para identificação das 
             * validades a serem excluídas, portanto não poderá ser corrigido com uso 
             * do evento de Retificação (indRetif=[2]). 
             * Se informado um evento de Retificação para este evento, será apontada a inconsistência. 
             * Vide nota do Mapeamento de Eventos. 
             */
            ideProc.tpProc = chave.TpProc; //Evento 1010 - campo [tpProc]
            ideProc.nrProc = chave.NrProc; //Evento 1010 - campo [nrProc]

            // Verifica se o campo tem valor
            if (chave.IniValid != DateTime.MinValue)
                ideProc.iniValid = chave.IniValid.ToString("yyyy-MM");
            else
                ideProc.iniValid = null;
            // Verifica se o campo tem valor
            if (chave.FimValid != DateTime.MaxValue && chave.FimValid != DateTime.MinValue)
                ideProc.fimValid = chave.FimValid.ToString("yyyy-MM");
            else
                ideProc.fimValid = null;

            return ideProc;
        }
        
        private dynamic ObterideProcesso(ChaveS1070 chave, dynamic item)
        {
            dynamic ideProc = new ExpandoCustom();
            /* Esse evento se constitui apenas de informações para identificação das 
             * validades a serem alteradas, portanto não poderá ser corrigido com uso do evento 
             * de Retificação (indRetif=[2]). Se informado um evento de Retificação para este evento, 
             * será apontada a inconsistência. Vide nota do Mapeamento de Eventos. 
             */
            ideProc.tpProc = item.tpProc; //Evento 1010 - campo [tpProc]
            ideProc.nrProc = item.nrProc; //Evento 1010 - campo [nrProc]

            // Verifica se o campo tem valor
            if(chave.IniValid != DateTime.MinValue)
                ideProc.iniValid = chave.IniValid.ToString("yyyy-MM");
            // Verifica se o campo tem valor
            if (chave.FimValid != DateTime.MaxValue && chave.FimValid != DateTime.MinValue)
                ideProc.fimValid = chave.FimValid.ToString("yyyy-MM");
            else
                ideProc.fimValid = null;

            return ideProc;
        }

        private dynamic ObterDadosProc(ChaveS1070 chave, dynamic item)
        {
            dynamic dadosProc = new ExpandoCustom();

            dadosProc.indAutoria = item.indAutoria; //Evento 1010 - campo [indAutoria]
            dadosProc.indMatProc = item.indMatProc; //Evento 1010 - campo [indMatProc]
            dadosProc.observacao = item.observacao; //Evento 1010 - campo [observacao]

            // Is null for non-judicial processes, as decided in ObterDadosProcJud.
            dadosProc.dadosProcJud = ObterDadosProcJud(item);

            // Uses the row's ID column, the primary key of PROCESSOADMJUD, to fetch the suspension
            // rows of this process.
            dadosProc.infoSusp = ObterDadosInfSusp(item.ID);

            return dadosProc;
        }

        private dynamic ObterDadosProcJud(dynamic item)
        {
            // The block is built only when tpProc equals "2"; any other type returns null.
            if (item.tpProc != "2")
                return null;
            dynamic dadosProcJud = new ExpandoCustom();

            string ufVara = item.ufVara;
            dadosProcJud.ufVara = ufVara.ToUpper(); //Evento 1010 - campo [ufVara]

            // Concatenates the state code with the municipality code padded to five digits, e.g.
            // cdUf 35 and codMunic 123 give "3500123" when codMunic is numeric.
            dadosProcJud.codMunic = item.cdUf + string.Format("{0:00000}", item.codMunic); //Evento 1010 - campo [cdUf+codMunic]

            // Pads a numeric vara id to four digits, e.g. 7 becomes "0007".
            dadosProcJud.idVara = string.Format("{0:0000}", item.idVara); //Evento 1010 - campo [idVara]

            return dadosProcJud;
        }

        private List<dynamic> ObterDadosInfSusp(int Id)
        {
            List<dynamic> infosSusp = new List<dynamic>();
            dynamic CodInfs = new ExpandoCustom();

            // Obtém codigo, a data da decisão e indicadores
            var sql = new StringBuilder();
            sql.AppendLine(" SELECT PAJS.CD_SUSPENSAO codSusp, ");
            sql.AppendLine("        PAJS.dtDecisao, ");
            sql.AppendLine("        CIiD.CD_ITEM indDeposito, ");
            sql.AppendLine("        CIiS.CD_ITEM indSusp ");
            sql.AppendLine("  FROM PROCESSO_ADM_JUD_SUSPENSAO PAJS ");
            sql.AppendLine("   LEFT JOIN eSocial_CampoItem CIiS ON CIiS.ID = PAJS.indSusp ");
            sql.AppendLine("   LEFT JOIN eSocial_CampoItem CIiD ON CIiD.ID = PAJS.indDeposito ");
            // ID_PROCESSO links each suspension row to the process row whose ID was passed in.
            sql.AppendLine("  WHERE ID_PROCESSO = @ID ");
            using (var db = Conexoes.ConexaoGPG.Connection)
            {
                db.Open();
                CodInfs = db.Query(sql.ToString(), new { ID = Id }).ToList();
            }

            // Percorre cada codigo de suspensão do processo
            foreach (var c in CodInfs)
            {
                infosSusp.Add(c); // Codigo de Suspenção preenchido como vem da tabela PROCESSO_ADM_JUD_SUSPENSAO
            }

            return infosSusp;
        }

        #endregion
    }

}
