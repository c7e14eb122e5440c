/*
 * Builds the dynamic payloads for S-1020 events (tax lotações) for a company, its branches or its
 * external entities, reading rows through Dapper. ObterDadosEvento must run first, because it
 * stores the key and loads the company into the two fields that every other method reads. For
 * inclusion or alteration it picks a query by generation type, and ObterEventosInclusaoAlteracao
 * turns each returned row into an event with identification, lotação, FPAS and third-party code.
 * Deletions skip those row queries and build a single event from the key alone. The third-party
 * code comes from ObterSomaConvenio, which sums convention codes unless ClassificacaoTributaria is
 * 1 to 4.
 */
using System;
using System.Collections.Generic;
using System.Dynamic;
using System.Linq;
using System.Text;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.eSocial.Model;
using GARMETIX.GP.AcessoDados.ConnFactory;
using Dapper;
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.eSocial.Layouts;
using GARMETIX.GP.Utils;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    /// <summary>
    /// Classe DataBase do S-1020 - Tabela de Lotações Tributárias
    /// </summary>
    public class DAOS1020 : DAOEventosTabelaGP
    {

        /// <summary>
        /// Monta chave da classe DAOS1020
        /// </summary>
        private ChaveS1020 _chave;
        /// <summary>
        /// Company loaded by ObterDadosEvento. The queries and ObterSomaConvenio read its NrInsc
        /// and TpInsc, so it must be set before any of them runs.
        /// </summary>
        private Empresa _empresa { get; set; }

        /// <summary>
        /// Inicializa DAOS1020 com conexoes
        /// </summary>
        /// <param name="conexoes">Banco de Dados</param>
        public DAOS1020(IConexoesGP conexoes) : base(conexoes)
        {
        }

        /// <summary>
        /// Turns each row into one event. A row must expose codLotacao, iniValid, tpLotacao, fpas,
        /// codTercs and cdRegistro. tpInsc and nrInsc are read only when tpLotacao falls in 2 to 9.
        /// An empty input list yields an empty result.
        /// </summary>
        List<object> ObterEventosInclusaoAlteracao(List<object> lstDados)
        {
            var listaEventos = new List<object>();

            foreach (dynamic dados in lstDados)
            {
                dynamic evento = new ExpandoCustom();
                // id and ideEvento are requested again for every row, so each event in the batch
                // gets its own values.
                evento.id = ObterIdEvento(_chave.CdEmpresa);
                evento.ideEvento = ObterIdeEvento(_chave.CdEmpresa);
                evento.ideTransmissor = ObterIdeTransmissor();
                evento.ideEmpregador = ObterIdeEmpregador(_chave.CdEmpresa);
                evento.ideLotacao = new ExpandoCustom();
                evento.ideLotacao.codLotacao = dados.codLotacao;
                evento.ideLotacao.iniValid = dados.iniValid;
                evento.ideLotacao.fimValid = null;

                // The end date comes from the key, not from the row, so every event in the batch
                // shares it. DateTime.MinValue is treated as no end date, and the DateTime itself
                // is stored here.
                if (_chave.DataFimValidade != DateTime.MinValue &&
                    _chave.DataFimValidade != null)
                    evento.ideLotacao.fimValid = _chave.DataFimValidade;

                evento.dadosLotacao = new ExpandoCustom();
                evento.dadosLotacao.tpLotacao = dados.tpLotacao;
                // External-entity rows carry tpLotacao 4 and so keep their inscription. Company
                // and branch rows carry 1 and get no tpInsc or nrInsc.
                if (dados.tpLotacao >= 2 && dados.tpLotacao <= 9)
                {
                    evento.dadosLotacao.tpInsc = dados.tpInsc;
                    evento.dadosLotacao.nrInsc = dados.nrInsc;
                }

                evento.dadosLotacao.fpasLotacao = new ExpandoCustom();
                evento.dadosLotacao.fpasLotacao.fpas = dados.fpas;
                evento.dadosLotacao.fpasLotacao.codTercs = dados.codTercs;
                evento.cdRegistro = dados.cdRegistro;

                listaEventos.Add(evento);
            }

            return listaEventos;
        }

        /// <summary>
        /// Builds exactly one deletion event without querying rows. It returns a List&lt;object&gt;
        /// typed as dynamic, which callers assign back to List&lt;object&gt; at runtime.
        /// </summary>
        dynamic ObterEventosExclusao()
        {
            var listaEventos = new List<object>();

            dynamic evento = new ExpandoCustom();
            evento.id = ObterIdEvento(_chave.CdEmpresa);
            evento.ideEvento = ObterIdeEvento(_chave.CdEmpresa);
            evento.ideTransmissor = ObterIdeTransmissor();
            evento.ideEmpregador = ObterIdeEmpregador(_chave.CdEmpresa);
            evento.ideLotacao = new ExpandoCustom();
            evento.ideLotacao.codLotacao = _chave.codLotacao;
            evento.ideLotacao.iniValid = _chave.DataInicioValidade;

            evento.ideLotacao.fimValid = null;
            // Unlike inclusion, the end date is written as a "yyyy-MM" string, so only year and
            // month are sent.
            if (_chave.DataFimValidade != DateTime.MinValue &&
                _chave.DataFimValidade != null)
                evento.ideLotacao.fimValid = _chave.DataFimValidade.ToString("yyyy-MM");

            //A exclusão do Evento em tese queima os dados de cadastro relativos as entidades externas. 
            //Dessa forma, não é exigido o envio da tag <dadosLotacao>

            listaEventos.Add(evento);

            return listaEventos;
        }

        /// <summary>
        /// Gera S-1020 - Tabela de Lotações Tributárias
        /// </summary>
        public List<object> ObterDadosEvento(ChaveS1020 chave, EnumOperacaoEvento operacao)
        {
            // Both fields must be set before the helpers run, since every one of them reads _chave
            // and _empresa.
            _chave = chave;

            var dao = new DAOEmpresa(Conexoes);
            // The company is loaded for every operation, deletion included.
            _empresa = dao.ObterDadosEmpresa(_chave.CdEmpresa);

            var listaEventos = new List<object>();

            // Only these three generation types are handled. Any other tpGeracao, or an operation
            // other than the three listed, returns an empty list.
            if (_chave.tpGeracao == TipoGeracao.Empresa)
            {
                // In the company case the row is fetched before the operation is checked. It is
                // still fetched on deletion, where it is never used, and the First() call inside
                // still throws when no FPAS row matches.
                var tagEmpresa = ObterDadosEmpresa();
                var lstDados = new List<dynamic>();
                // The single row is wrapped in a list so the same builder serves company, branch
                // and entity rows.
                lstDados.Add(tagEmpresa);

                if (operacao == EnumOperacaoEvento.Inclusao || operacao == EnumOperacaoEvento.Alteracao)
                {
                    var eventos = ObterEventosInclusaoAlteracao(lstDados);
                    listaEventos.AddRange(eventos);
                }
                else if (operacao == EnumOperacaoEvento.Exclusao)
                {
                    // The dynamic return is converted to List<object> here. All three deletion
                    // paths produce the same single event.
                    List<object> eventosExc = ObterEventosExclusao();
                    listaEventos.AddRange(eventosExc);
                }

            }
            else if (_chave.tpGeracao == TipoGeracao.Filial)
            {
                if (operacao == EnumOperacaoEvento.Inclusao || operacao == EnumOperacaoEvento.Alteracao)
                {
                    var lstDadosFilial = ObterDadosFilial();
                    var eventos = ObterEventosInclusaoAlteracao(lstDadosFilial);
                    listaEventos.AddRange(eventos);
                }
                else if (operacao == EnumOperacaoEvento.Exclusao)
                {
                    List<object> eventosExc = ObterEventosExclusao();
                    listaEventos.AddRange(eventosExc);
                }
            }
            else if (_chave.tpGeracao == TipoGeracao.EntidadeExterna)
            {
                if (operacao == EnumOperacaoEvento.Inclusao || operacao == EnumOperacaoEvento.Alteracao)
                {
                    var lstDadosFilial = ObterDadosEntidadeExterna();
                    var eventos = ObterEventosInclusaoAlteracao(lstDadosFilial);
                    listaEventos.AddRange(eventos);
                }
                else if (operacao == EnumOperacaoEvento.Exclusao)
                {
                    List<object> eventosExc = ObterEventosExclusao();
                    listaEventos.AddRange(eventosExc);
                }

            }

            return listaEventos;
        }

        /// <summary>
        /// Lists external entities, each with its FPAS row matched on zero-padded number and
        /// inscription type. It leaves out the entity whose padded number equals the key's NrInsc
        /// and entities with tpInscricao 3. When the key has a codLotacao, only the entity whose
        /// CdEntidade equals it is kept.
        /// </summary>
        List<object> ObterDadosEntidadeExterna()
        {
            var lstDados = new List<object>();

            var query = new System.Text.StringBuilder();
            query.AppendLine("    SELECT EE.NrInscricao as codLotacao ");
            query.AppendLine("          ,EE.tpInscricao as tpInsc ");
            // nrInsc is the 14-digit zero-padded form of the number. For example, 123 becomes
            // "00000000000123", while codLotacao keeps the raw number.
            query.AppendLine("          ,FORMAT(EE.NrInscricao,'00000000000000') as nrInsc ");
            query.AppendLine("          ,fpas.cdFpas as fpas ");
            query.AppendLine("          ,4 as tpLotacao ");
            query.AppendLine("          ,EE.cdEntidade as cdRegistro ");
            query.AppendLine("       FROM ENTIDADEEXTERNA AS EE ");
            query.AppendLine(" INNER JOIN InstalacaoFpas fpas  ON FORMAT(fpas.NrInscricao,'00000000000000') = FORMAT(EE.NrInscricao,'00000000000000')");
            query.AppendLine("                                  AND fpas.TpInscricao = EE.tpInscricao");
            query.AppendLine(" WHERE FORMAT(EE.NrInscricao,'00000000000000') <> CAST(@nrInsc AS NUMERIC(14,0))");
            query.AppendLine(" AND EE.tpInscricao <> 3 ");
            if (!string.IsNullOrWhiteSpace(_chave.codLotacao))
                query.AppendLine(" AND EE.CdEntidade = @codLotacao");

            using (var conn = Conexoes.ObterConexao(_chave.CdEmpresa).Connection)
            {
                conn.Open();
                var lista = conn.Query(query.ToString(), new { nrInsc = _chave.NrInsc, codLotacao = _chave.codLotacao });

                foreach (dynamic item in lista)
                {
                    dynamic novoObjeto = new ExpandoCustom();
                    novoObjeto.codLotacao = item.codLotacao.ToString();
                    novoObjeto.iniValid = _chave.DataInicioValidade;
                    novoObjeto.tpLotacao = item.tpLotacao;
                    novoObjeto.fpas = item.fpas;
                    novoObjeto.tpInsc = item.tpInsc;
                    novoObjeto.nrInsc = item.nrInsc;
                    // The code is computed from the company's inscription, not the entity's. Every
                    // row therefore gets the same value, at the cost of one query per row.
                    novoObjeto.codTercs = ObterSomaConvenio();
                    novoObjeto.cdRegistro = item.cdRegistro;

                    lstDados.Add(novoObjeto);
                }
            }

            return lstDados;
        }

        /// <summary>
        /// Returns a code padded to four digits. Classifications 1 to 4 short-circuit to "0000"
        /// without a query. Otherwise it sums cdConvenio over the company's ContribuicaoTerceiro
        /// rows, counting nulls as 0, so a sum of 15 gives "0015". A sum above 9999 prints more
        /// than four digits.
        /// </summary>
        string ObterSomaConvenio()
        {
            if (_empresa.ClassificacaoTributaria >= 1 &&
                _empresa.ClassificacaoTributaria <= 4)
                return "0000";

            var query = new System.Text.StringBuilder();
            // The outer COALESCE makes the query return 0 even when no rows match, so the result
            // is never null.
            query.AppendLine(" SELECT COALESCE(Sum (COALESCE(cdConvenio, 0)), 0) AS SomacdConvenio ");
            query.AppendLine("   FROM ContribuicaoTerceiro  ");
            query.AppendLine("  WHERE FORMAT(nrInscricao,'00000000000000') = @nrInscricao");
            query.AppendLine("    AND tpInscricao =  @tpInscricao");

            using (var conn = Conexoes.ObterConexao(_chave.CdEmpresa).Connection)
            {
                conn.Open();
                var somatoria = conn.Query<int>(query.ToString(), new { nrInscricao = _empresa.NrInsc, tpInscricao = _empresa.TpInsc }).FirstOrDefault();
                return somatoria.ToString("0000");
            }
        }

        /// <summary>
        /// Obtem dados das filiais
        /// </summary>
        List<object> ObterDadosFilial()
        {
            // Lists the company's active branches other than the head branch, each paired with the
            // company's FPAS. If codLotacao is set, only the branch with that CdFilial is kept,
            // provided it is active and not the head branch. The filial join is tied only to the
            // company row, so a branch repeats once per matching FPAS/company pair.
            var lstDados = new List<object>();

            var query = new System.Text.StringBuilder();
            query.AppendLine(" SELECT filial.NrInscricao as codLotacao ");
            query.AppendLine("        ,1 as tpLotacao");
            query.AppendLine("        ,Fpas.cdFpas as fpas ");
            query.AppendLine("        ,FORMAT(Empresa.NrInscricao,'00000000000000') AS NrInscricao ");
            query.AppendLine("        ,filial.cdFilial as cdRegistro ");
            query.AppendLine("   FROM InstalacaoFpas as Fpas ");
            query.AppendLine(" INNER JOIN EMPRESA ON FORMAT(EMPRESA.NrInscricao,'00000000000000') = FORMAT(Fpas.NrInscricao,'00000000000000') ");
            query.AppendLine("                   AND EMPRESA.TpInscricao = Fpas.TpInscricao ");
            if (!string.IsNullOrWhiteSpace(_chave.codLotacao))
            {
                // codLotacao is compared with CdFilial here, whereas the selected codLotacao
                // column is the branch's NrInscricao.
                query.AppendLine(" INNER JOIN filial ON filial.CdFilial =  @codLotacao");
                query.AppendLine("                  AND filial.dt_desativacao IS NULL ");
                query.AppendLine("                  AND filial.CdFilial <> empresa.CdFilial ");
            }
            else
            {
                query.AppendLine(" INNER JOIN filial ON filial.dt_desativacao IS NULL  ");
                query.AppendLine("                  AND filial.CdFilial <> empresa.CdFilial ");
            }
            query.AppendLine("       WHERE FORMAT(Fpas.NrInscricao,'00000000000000') = @nrInscricao ");
            query.AppendLine("         AND Fpas.TpInscricao = @tpInscricao ");

            using (var conn = Conexoes.ObterConexao(_chave.CdEmpresa).Connection)
            {
                conn.Open();
                var lista = conn.Query(query.ToString(),
                                       new { nrInscricao = _empresa.NrInsc, tpInscricao = _empresa.TpInsc, codLotacao = _chave.codLotacao });
                foreach (var item in lista)
                {
                    dynamic novoObjeto = new ExpandoCustom();
                    // The code joins the first 8 characters of the company's padded number with
                    // the branch's NrInscricao padded to 6 digits. For example, "12345678000190"
                    // and 2 give "12345678000002". This relies on NrInscricao being numeric and
                    // the padded company number having at least 8 characters.
                    string nrInscritcao = item.NrInscricao.ToString();
                    nrInscritcao = nrInscritcao.Substring(0, 8);
                    novoObjeto.codLotacao = nrInscritcao + item.codLotacao.ToString("000000");
                    novoObjeto.iniValid = _chave.DataInicioValidade;
                    novoObjeto.tpLotacao = item.tpLotacao;
                    novoObjeto.fpas = item.fpas;

                    novoObjeto.codTercs = ObterSomaConvenio();
                    novoObjeto.cdRegistro = item.cdRegistro;

                    lstDados.Add(novoObjeto);
                }
            }

            return lstDados;
        }

        /// <summary>
        /// Reads the company's own lotação row, whose codLotacao is its 14-digit padded number. The
        /// join to FILIAL requires the company's CdFilial to exist. First() throws if nothing
        /// matches, and if several FPAS rows match only the first is used.
        /// </summary>
        dynamic ObterDadosEmpresa()
        {
            var query = new System.Text.StringBuilder();
            query.AppendLine("SELECT FORMAT(EMPRESA.NrInscricao,'00000000000000') AS codLotacao ");
            query.AppendLine("      ,1 as tpLotacao ");
            query.AppendLine("      ,Fpas.cdFpas as fpas");
            query.AppendLine("      ,EMPRESA.cdEmpresa as cdRegistro ");
            query.AppendLine("  FROM InstalacaoFpas AS Fpas");
            query.AppendLine(" INNER JOIN EMPRESA ON FORMAT(EMPRESA.NrInscricao,'00000000000000') = FORMAT(FPAS.NrInscricao,'00000000000000')");
            query.AppendLine("                    AND EMPRESA.TpInscricao = FPAS.TpInscricao");
            query.AppendLine(" INNER JOIN FILIAL ON FILIAL.CdFilial = EMPRESA.CdFilial");
            query.AppendLine(" WHERE FORMAT(Fpas.NrInscricao,'00000000000000') = @nrInscricao");
            query.AppendLine("   AND Fpas.TpInscricao = @tpInscricao");

            using (var conn = Conexoes.ObterConexao(_chave.CdEmpresa).Connection)
            {
                conn.Open();
                var dbTagEmpresa = conn.Query(query.ToString(), new { nrInscricao = _empresa.NrInsc, tpInscricao = _empresa.TpInsc}).First();
                dynamic tagEmpresa = new ExpandoCustom();
                tagEmpresa.codLotacao = dbTagEmpresa.codLotacao.ToString();
                tagEmpresa.iniValid = _chave.DataInicioValidade;
                tagEmpresa.tpLotacao = dbTagEmpresa.tpLotacao;
                tagEmpresa.fpas = dbTagEmpresa.fpas;

                // codTercs is computed from the same company inscription used by the other
                // builders, so every path yields the same code.
                tagEmpresa.codTercs = ObterSomaConvenio();
                tagEmpresa.cdRegistro = dbTagEmpresa.cdRegistro;

                return tagEmpresa;
            }
        }
    }
}
