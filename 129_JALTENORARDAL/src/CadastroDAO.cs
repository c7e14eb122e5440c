/*
 * Builds one SQL query that loads the registry records changed or charged within a date window and
 * returns them as CadastroDTO rows. ObterCadastroImobiliario first uses CampoBoletimDAO to turn
 * the system parameters into upper-cased TABLE.FIELD column names and numeric bulletin codes, and
 * stops before querying if a required mapping is missing. Those names, the comma-joined parameter
 * values and yyyy-MM-dd dates are pasted straight into the SQL text. The query's shape then
 * depends on the registry type, on whether a linked-unit column is configured, and, for the rural
 * group, on the ITBI valuation parameter and the ITBI online database name.
 */
using Dapper;
using JALTENOR.AR.Dominio;
using System;
using System.Collections.Generic;
using System.Linq;

namespace JALTENOR.AR.DAL
{
    /// <summary>
    /// Responsável por buscar as informações de cadastro na carga inicial do IA-SC
    /// </summary>
    public class CadastroDAO
    {
        /// <summary>
        /// Constante para o grupo do cadastro rural.
        /// </summary>
        private const short GRUPO_RURAL = 3;

        /// <summary>
        /// Método responsável por rebuscar os dados do IA-SC
        /// </summary>
        /// <param name="DataInicial">Data inicial</param>
        /// <param name="DataFinal">Data final</param>
        /// <param name="parametroSistema">parametros do sistema</param>
        /// <param name="tipoDeUtilizacaoDoImovel">tipo de utilizacao do imvel</param>
        /// <param name="tipoDeImovel">Tipo do imovel</param>
        /// <param name="ptipoCadastro">Tipo do cadastro</param>
        /// <returns>Retorna uma lista de cadastros</returns>
        public IEnumerable<CadastroDTO> ObterCadastroImobiliario(
                    DateTime DataInicial,
                    DateTime DataFinal,
                    IEnumerable<ParametroSistema> parametroSistema,
                    IEnumerable<TipoUtilizacaoImovel> tipoDeUtilizacaoDoImovel,
                    IEnumerable<TipoImovel> tipoDeImovel,
                    short ptipoCadastro)
        {
            // Any exception from the parameter lookups, the validation, the parsing or the query
            // leaves through the catch below and reaches the caller.
            try
            {
                // Each lookup below queries CAMPOBOLETIM and returns "TABLE.FIELD" in upper case,
                // or an empty string when no row matches.
                CampoBoletimDAO campoBoletimDAO = new CampoBoletimDAO();

                // RetornaCampoBoletim inside this call throws when the key is absent from the
                // group or its value is not a number, so a missing key fails here before the
                // validation block runs.
                var campoTerrenoDaUnidadeAutonoma = campoBoletimDAO.ObterCampoBoletimDeAcordoComParametros(parametroSistema,
                    "AreaTerritorialTotalImovel", false, ptipoCadastro);

                // This column is not covered by the validation below, yet its text is cut at its
                // first dot when the edified-area sum is built, so it must contain a dot.
                var campoAreaConstruidaDaUnidadeAutonoma = campoBoletimDAO.ObterCampoBoletimDeAcordoComParametros(parametroSistema,
                    "AreaEdificadaImovel", false, ptipoCadastro);

                var campoFracaoIdeal = campoBoletimDAO.ObterCampoBoletimDeAcordoComParametros(parametroSistema,
                    "FracaoIdeal", false, ptipoCadastro);

                var campoComplementoLogradouroImovel = campoBoletimDAO.ObterCampoBoletimDeAcordoComParametros(parametroSistema,
                    "ComplementoEndereco", false, ptipoCadastro);

                var campoEnviaCadastro = campoBoletimDAO.ObterCampoBoletimDeAcordoComParametros(parametroSistema,
                    "EnviaCadastro", false, ptipoCadastro);

                // Only the first entry's bulletin number is used. It is also reused later in the
                // LOGCADASTRO change filter.
                long campoTipoDeUtlizacaoDoImovel = Convert.ToInt64(tipoDeUtilizacaoDoImovel.Select(x => x.NUMERO_CAMPO_BOLETIM).FirstOrDefault());
                var tabelaCampoUtilizacaoDoImovel = campoBoletimDAO.ObterTabelaCampoBoletim(campoTipoDeUtlizacaoDoImovel, false, ptipoCadastro);

                // As with the usage type, only the first entry counts. This code is also listed
                // among the fields whose changes qualify a record.
                long campoTipoDoImovelParaveriguarSeHaAptos = Convert.ToInt64(tipoDeImovel.Select(x => x.NUMERO_CAMPO_BOLETIM).FirstOrDefault());
                var TabelaCampoTipoImovel = campoBoletimDAO.ObterTabelaCampoBoletim(campoTipoDoImovelParaveriguarSeHaAptos, false, ptipoCadastro);

                // These three codes are only compared with zero in the validation below and never
                // enter the SQL.
                long valorDoLogradouroImovel = campoBoletimDAO.RetornaCampoBoletim(parametroSistema, "Logradouro", ptipoCadastro);
                long valorDoNumeroDoImovel = campoBoletimDAO.RetornaCampoBoletim(parametroSistema, "NumeroImovel", ptipoCadastro);
                long valorDoBairroImovel = campoBoletimDAO.RetornaCampoBoletim(parametroSistema, "Bairro", ptipoCadastro);

                #region Validacao
                // Throws when any of the four configured columns resolved to an empty or blank
                // name, or when any of the three codes is zero.
                if (
                    string.IsNullOrWhiteSpace(campoTerrenoDaUnidadeAutonoma) | string.IsNullOrEmpty(campoTerrenoDaUnidadeAutonoma) |
                    string.IsNullOrWhiteSpace(campoFracaoIdeal) | string.IsNullOrEmpty(campoFracaoIdeal) |
                    valorDoLogradouroImovel.Equals(0) | valorDoNumeroDoImovel.Equals(0) |
                    string.IsNullOrWhiteSpace(campoComplementoLogradouroImovel) |  string.IsNullOrEmpty(campoComplementoLogradouroImovel) |
                    valorDoBairroImovel.Equals(0) |
                    string.IsNullOrWhiteSpace(campoEnviaCadastro) | string.IsNullOrEmpty(campoEnviaCadastro)
                    )
                {
                    throw new Exception("Falta parametrizar os campos do boletim na funcionalidade Parâmetros no IA-SC.");
                }
                #endregion

                // With the second argument true, the code is ignored and the first column flagged
                // cdTipoCadastroAmarrado=1 is returned. When it is non-empty, linked units are
                // summed into their master record and only masters are returned.
                var campoEhUnidadeAutonoma = campoBoletimDAO.ObterTabelaCampoBoletim(0, true, ptipoCadastro);
                // Uses the same group mapping as RetornaCampoBoletim. For example, ptipoCadastro 1
                // gives group 0, and any other value gives GRUPO_RURAL (3).
                int grupo = ptipoCadastro == 1 ? 0 : GRUPO_RURAL;
                // Joins every parameter value of the group with commas, for example "12,15,40",
                // for use inside SQL IN lists. If the group has no parameters, Aggregate throws
                // InvalidOperationException. The next line only replaces a blank result with "0".
                string chavesInscricoes = parametroSistema.Where(x => x.Grupo == grupo).Select(x => x.Valor).Aggregate((i, j) => i + "," + j);
                chavesInscricoes = string.IsNullOrWhiteSpace(chavesInscricoes) || string.IsNullOrEmpty(chavesInscricoes) ? "0" : chavesInscricoes;

                // Keeps this default unless the group is rural, because only the rural branch
                // emits the CASE that reads it.
                short tipoValorVenalITBI = (short)EnumValorVenalITBICadastroRural.ITBISemTransacaoEfetivada;
                string dbITBIOnline = "";
                if (grupo.Equals(GRUPO_RURAL))
                {
                    // Missing this parameter stops the load. short.Parse then throws if its Valor
                    // is not a whole number within the short range.
                    var parametroValorVenalITBI = parametroSistema.Where(x => x.Grupo == grupo && x.Chave.Equals("ValorVenalITBI")).FirstOrDefault();
                    if (parametroValorVenalITBI == null)
                    { throw new Exception("Parametrização de Valor Venal de ITBI não encontrado."); }
                    tipoValorVenalITBI = short.Parse(parametroValorVenalITBI.Valor);
                    // A non-empty name adds the ITBI online protocols as a second price source and
                    // as a second reason to send a record.
                    dbITBIOnline = Database.Instancia().ConexaoITBIOnline.Database;
                }

                // Keeps the caller's start date for the Debito launch filter, since the next line
                // may move DataInicial much earlier.
                var DataInicialParaMovimento = DataInicial;
                // When the start falls in January of the hard-coded year, the change-log, ITBI and
                // protocol windows are widened to a far earlier start. The debit filter still uses
                // the saved original date.
                DataInicial = ((DataInicial.Month == 1 & DataInicial.Year == 2020) ? new DateTime(1920, 01, 01) : DataInicial);

                // DataAtualizacaoCadastral is the latest LOGCADASTRO change in the window to an
                // inscription-key field, to field 0 or to any group parameter value. When there is
                // none, the column falls back to DataFinal as text.
                string sqlCadastro = "select " +
                                             " CADASTRO.CDTIPOCADASTRO as CodTipoCadastro, " +
                                             " CADASTRO.NRCADASTRO as NumeroInscricaoImobiliaria, " +
                                             " COALESCE(cdChaveInscri, '') as ChaveInscricao," +
                                             //Data de atualização do cadastro.
                                             "COALESCE((SELECT MAX(dtalteracao) FROM LOGCADASTRO WHERE " +
                                             "        LOGCADASTRO.cdTipoCadastro = Cadastro.cdTipoCadastro AND " +
                                             "        LOGCADASTRO.nrCadastro = CADASTRO.nrCadastro AND " +
                                             "        LOGCadastro.nrCampoBoletim in " +
                                             "        ((select nrCampoBoletim FROM  ESTRUTURACHAVEINSCR WHERE " +
                                             "         ESTRUTURACHAVEINSCR.cdTipoCadastro = LOGCADASTRO.cdTipoCadastro and " +
                                             "         ESTRUTURACHAVEINSCR.nrCampoBoletim = LOGCADASTRO.nrCampoBoletim  ), 0, " + chavesInscricoes +
                                             "       )" +
                                             "       AND dtalteracao " +
                                             "        BETWEEN '" + DataInicial.ToString("yyyy-MM-dd") + "' and '" + DataFinal.ToString("yyyy-MM-dd") + "'), " +
                                             "       '" + DataFinal.ToString("yyyy-MM-dd") + "') as DataAtualizacaoCadastral, " +
                                             //Tipo do imovel
                                             tabelaCampoUtilizacaoDoImovel + " as TipoUtilizacaoImovel, " +
                                             // Área territorial - Cadastro Rural só trará no cadastro mestre o valor da área territorial quando ela for efetiva
                                             // Para Caso do Imobiliário, se o parametro de gera CPI estiver habilitado será feito um somatorio dos valores dos terrenos das unidades autonomas
                                             "COALESCE(" + campoTerrenoDaUnidadeAutonoma + ", 0) ValorAreaTerritorial, " +
                                             // Área edificada é a unidade autonoma sendo feito soma de todas as unidades de um cadastro mestre,
                                             // caso contrario retorna 0
                                             "COALESCE((SELECT SUM(COALESCE(";

                // Picks the alias from where the configured column lives. For example,
                // "VARIAVEL1.X" with ptipoCadastro 1 becomes " VN.X". A column from any other
                // table is read through the UNIDADEAVALIACAO1 alias " UA1".
                if (campoAreaConstruidaDaUnidadeAutonoma.Contains("VARIAVEL" + ptipoCadastro))
                {
                    sqlCadastro += " VN";
                }
                else
                {
                    sqlCadastro += " UA1";
                }

                // Substring from the first dot keeps ".FIELD" and appends it to the alias. If the
                // string has no dot, IndexOf returns -1 and Substring throws
                // ArgumentOutOfRangeException.
                sqlCadastro += campoAreaConstruidaDaUnidadeAutonoma.Substring(campoAreaConstruidaDaUnidadeAutonoma.IndexOf(".")) +
                       string.Format("       ,0.00)) v FROM VARIAVEL{0} VN", ptipoCadastro) +
                       "    LEFT JOIN UNIDADEAVALIACAO1 UA1 ON " +
                       "    UA1.cdTipoCadastro = VN.cdTipoCadastro " +
                       "    AND UA1.nrCadastro = VN.nrCadastro " +
                       "    WHERE vn.cdtipocadastro = Cadastro.cdTipoCadastro " +
                       "    AND vn.nrcadastro in (Cadastro.nrCadastro)) " +
                       "  ,0.00) ";

                // In linked-unit mode, a second sum is added. It covers VARIAVEL rows whose
                // linked-unit column equals this master's number, excluding rows that link to
                // themselves.
                if (!string.IsNullOrEmpty(campoEhUnidadeAutonoma))
                {
                    sqlCadastro += ", COALESCE((SELECT SUM(COALESCE(";

                    // Uses the same alias choice as the first sum, so both sums read the edified
                    // area from the same table.
                    if (campoAreaConstruidaDaUnidadeAutonoma.Contains("VARIAVEL" + ptipoCadastro))
                    {
                        sqlCadastro += " VN";
                    }
                    else
                    {
                        sqlCadastro += " UA1";
                    }

                    sqlCadastro += campoAreaConstruidaDaUnidadeAutonoma.Substring(campoAreaConstruidaDaUnidadeAutonoma.IndexOf(".")) +
                        string.Format("       ,0.00)) v FROM VARIAVEL{0} VN", ptipoCadastro) +
                    "    LEFT JOIN UNIDADEAVALIACAO1 UA1 ON " +
                    "    UA1.cdTipoCadastro = VN.cdTipoCadastro " +
                    "    AND UA1.nrCadastro = VN.nrCadastro " +
                    "    WHERE vn.cdtipocadastro = Cadastro.cdTipoCadastro " +
                    "    AND   vn.nrcadastro in (" +
                    string.Format("      (SELECT  V1.nrCadastro FROM Variavel{0} V1", ptipoCadastro) +
                    "       INNER JOIN Cadastro C1 " +
                    "       ON V1.cdTipoCadastro = C1.cdTipoCadastro " +
                    "       AND V1.nrCadastro = C1.nrCadastro " +
                    "      WHERE V1.cdTipoCadastro = CADASTRO.cdTipoCadastro " +
                    "       AND V1" + campoEhUnidadeAutonoma.Substring(campoEhUnidadeAutonoma.IndexOf(".")) +
                    "       = CADASTRO.nrCadastro " +
                    "       AND V1.nrCadastro<> V1" + campoEhUnidadeAutonoma.Substring(campoEhUnidadeAutonoma.IndexOf(".")) + "))),0)";
                }
                // Área Edificada - Cadastro rural ( Area Edificada da edificação rural) , cadastro urbano ( CALCULO DA ÁREA CONSTRUIDA SAI DE PARAMETROS GERAIS CAMPO IMOBILIÁRIO)
                sqlCadastro += " ValorAreaEdificada, " +
                       // Tipo do imovel, caso seja um cadastro imobiliario, tem que ter sido marcado no parametro de Gerar CPI e não ter nenhum apartamento
                       TabelaCampoTipoImovel + " as TipoImovel, ";
                // Fração Ideal do imovel
                if (string.IsNullOrEmpty(campoEhUnidadeAutonoma))
                {
                    // Quando não foi marcado como gerar cpi, será utilizado a área territorial como fração ideal
                    sqlCadastro += campoTerrenoDaUnidadeAutonoma;
                }
                else
                {
                    // Quando foi marcado como gerar cpi, será utilizado o valor da fração ideal como fração ideal
                    sqlCadastro += campoFracaoIdeal;
                }
                // In linked-unit mode the configured fraction column is used. Otherwise the
                // territorial-area column is returned as the fraction.
                sqlCadastro += " as ValorFracaoIdeal,";
                // The urban value comes from the ValorVenal join below, with 0 when no row
                // matches. The rural value is taken from the newest qualifying ITBI record.
                if (!grupo.Equals(GRUPO_RURAL))
                {
                    // Valor venal do imovel.
                    sqlCadastro += " COALESCE(vlVenalImovel, 0) as ValorVenalImovel,";
                }
                else
                {
                    //Valor venal imovel rural
                    sqlCadastro += " COALESCE((" +
                                   //Valor venal imovel rural
                                   "SELECT TOP 1 COALESCE(" + string.Format("CASE WHEN {0} = 0 THEN vlVenalOriginal", tipoValorVenalITBI) +
                                   string.Format("  ELSE CASE WHEN {0} = 1 THEN vlVenalCorrigido", tipoValorVenalITBI) +
                                   "  ELSE vlVenalDeclarado END END, 0) FROM (" +
                                   //Valor venal imovel rural
                                   "  SELECT(" +
                                   "    SELECT dtCriacaoregistro FROM HISTORICO H" +
                                   "      WHERE H.cdtipoCadastro = L.cdTipoCadastro " +
                                   "       AND  H.nrcadastro = L.nrcadastro " +
                                   "       AND  H.dtanodebito = L.dtanodebito " +
                                   "       AND  H.cddivida = L.cddivida " +
                                   "       AND  H.cdsubdivida = L.cdsubdivida " +
                                   "       AND  H.nrparcela = L.nrparcela " +
                                   "       AND  H.cdTipoHistorico = 31" +
                                   "       AND  H.dtCriacaoregistro = (" +
                                   "                                    SELECT TOP 1 " +
                                   "                                    HI.dtCriacaoRegistro FROM Historico HI" +
                                   "                                    WHERE H.cdtipoCadastro = HI.cdTipoCadastro" +
                                   "                                      AND H.nrcadastro = HI.nrcadastro" +
                                   "                                      AND H.dtanodebito = HI.dtanodebito" +
                                   "                                      AND H.cddivida = HI.cddivida" +
                                   "                                      AND H.cdsubdivida = HI.cdsubdivida" +
                                   "                                      AND H.nrparcela = HI.nrparcela" +
                                   "                                      AND H.cdTipoHistorico = HI.cdTipoHistorico" +
                                   "                                      AND H.dtMovimento = HI.dtMovimento" +
                                   "                                      AND H.nrSequencia = HI.nrSequencia" +
                                   "                                      ORDER BY dtCriacaoRegistro)" +
                                   "  ) dtcriacaoregistro," +
                                   "  L.vlVenalOriginal, L.vlVenalCorrigido, L.vlVenalDeclarado" +
                                   "  FROM LANCAMENTOITBI L" +
                                   "  INNER JOIN CertidaoLevantamento CL" +
                                   "  ON L.dtAnoProcesso = CL.dtAnoCertidao" +
                                   "  AND L.nrProcesso = CL.nrCertidao" +
                                   "  INNER JOIN DEBITO D" +
                                   "  ON D.cdTipoCadastro = L.cdTipoCadastro" +
                                   "  AND D.nrCadastro = L.nrCadastro" +
                                   "  AND D.dtAnoDebito = L.dtAnoDebito" +
                                   "  AND D.cdDivida = L.cdDivida" +
                                   "  AND D.cdSubDivida = L.cdSubDivida" +
                                   "  AND D.nrParcela = L.nrParcela" +
                                   "  WHERE D.stParcela not in (7, 8, 9)" +
                                   "  AND CL.inTipoCertidao = 'I'" +
                                   "  AND CL.stCertidao<>('X')" +
                                   "  AND L.cdTipoCadastro = CADASTRO.cdTipoCadastro" +
                                   "  AND L.nrCadastro = CADASTRO.nrCadastro" +
                                   "  AND L.dtLancamento BETWEEN '" + DataInicial.ToString("yyyy-MM-dd") + "' and '" + DataFinal.ToString("yyyy-MM-dd") + "'";

                    // The ITBI online rows get a creation stamp built from the request date plus
                    // the server's current time of day, so they can be ordered together with the
                    // local records.
                    if (!string.IsNullOrEmpty(dbITBIOnline))
                    {
                        // The protocol values are mapped onto the same three price columns, so the
                        // CASE chosen by tipoValorVenalITBI reads them the same way.
                        sqlCadastro += " UNION " +
                                       " SELECT CONVERT(varchar(23), CONVERT(varchar,convert(date, dtSolicitacao)) + ' ' + CONVERT(varchar, CONVERT(time, GETDATE(), 21))) as dtcriacaoregistro" +
                                       " , vlrImovelPM as vlVenalOriginal , vlrImovelFisc as vlVenalCorrigido, vlrImovelNeg as vlVenalDeclarado " +
                                       " FROM [" + dbITBIOnline + "].[dbo].[IT_PROTOCOLOS] " +
                                       " WHERE dtSolicitacao BETWEEN '" + DataInicial.ToString("yyyy-MM-dd") + "' and '" + DataFinal.ToString("yyyy-MM-dd") + "'" +
                                       string.Format(" AND sitItbi in ({0},", (short)EnumSituacaoProtocolosITBIOnline.Autorizado) +
                                       string.Format(" {0},", (short)EnumSituacaoProtocolosITBIOnline.Finalizado) +
                                       string.Format(" {0})", (short)EnumSituacaoProtocolosITBIOnline.Transferido) +
                                       " AND cdtipocadastro = CADASTRO.cdTipoCadastro" +
                                       " AND nrcadastro = CADASTRO.nrCadastro";
                    }

                    // TOP 1 with a descending creation date keeps the newest record from either
                    // source. Values 0 and 1 select the original and corrected prices, and any
                    // other value selects the declared price. With no record, the value is 0.
                    sqlCadastro += ") TAB" +
                        " ORDER BY TAB.dtCriacaoRegistro desc),0) AS ValorVenalImovel,";
                }

                // Prefixes the street type to the name unless the name already starts with it. For
                // example, type "R." and name "X" give "R. X", while name "R. X" stays unchanged.
                sqlCadastro += // Nomenclatura do logradouro do imovel
                               "COALESCE(CASE WHEN COALESCE(natpLogradouro,'')<>''  AND COALESCE(natpLogradouro,'') <> SUBSTRING(LOGRADOURO.NMLOGRADOURO,1,LEN(COALESCE(natpLogradouro,''))) THEN natpLogradouro + ' ' + LOGRADOURO.NMLOGRADOURO ELSE LOGRADOURO.NMLOGRADOURO END, '') as DescricaoLogradouroImovel, " +
                               // Caso o número do imovel não esteja preenchido, será colocado 's/n'
                               "(CASE WHEN CADASTRO.nrImovel = 0 THEN 's/n' ELSE CAST(CADASTRO.nrImovel AS VARCHAR) END) as NumeroImovel " +
                               ", COALESCE(BAIRRO.nmBairro,'') as BairroImovel, " +
                               "COALESCE(";
                // Uses the configured complement column and falls back to CADASTRO.dsComplEndereco
                // only when that name is empty.
                if (string.IsNullOrEmpty(campoComplementoLogradouroImovel))
                {
                    sqlCadastro += " CADASTRO.dsComplEndereco";
                }
                else
                {
                    sqlCadastro += campoComplementoLogradouroImovel;
                }
                // CEP is 0 when no PosicaoLogradouro row matches.
                sqlCadastro += ", '') as ComplementoEnderecoImovel, " +
                               "COALESCE(POSICAOLOGRADOURO.CDCEP,0) as CEP," +
                               "0 as NovoNumeroInscricaoImobiliaria"; // Caso a inscrição tenha sido unificada e não foi reloaded ainda sera preenchido com 0, para que o validador receba também este a ser tratado posteriormente.

                // These inner joins drop any record that has no ENDERCORR or IMOBILIARIO row.
                sqlCadastro += //Início das tabelas
                       " FROM CADASTRO " +
                       "INNER JOIN ENDERCORR ON CADASTRO.cdTipoCadastro = ENDERCORR.cdTipoCadastro and CADASTRO.nrCadastro = ENDERCORR.nrCadastro " +
                       "INNER JOIN IMOBILIARIO ON CADASTRO.cdTipoCadastro = IMOBILIARIO.cdTipoCadastro and CADASTRO.nrCadastro = IMOBILIARIO.nrCadastro";

                // Inner com a tabela de variavel para trazer somente o ultimo exercicio de cada inscrição.
                sqlCadastro += string.Format(" INNER JOIN VARIAVEL{0} ON", ptipoCadastro) +
                               string.Format(" VARIAVEL{0}.cdTipoCadastro = CADASTRO.cdTipoCadastro", ptipoCadastro) +
                               string.Format(" and VARIAVEL{0}.nrCadastro = CADASTRO.nrCadastro", ptipoCadastro);

                // Left joins keep records that have no neighbourhood, street, position, street
                // type or inscription key. Their text columns then come out as empty strings
                // through COALESCE.
                sqlCadastro +=
                               " LEFT JOIN BAIRRO ON BAIRRO.CDBAIRRO = CADASTRO.CDBAIRRO " +
                               " LEFT JOIN LOGRADOURO ON LOGRADOURO.CDLOGRADOURO = CADASTRO.CDLOGRADOURO " +
                               //Filtro feito na tabela posição, caso contrario será truncado dependendo da quantidade de logradouros que estão ativos com o mesmo cdLogradouro e cdBairro.
                               " LEFT JOIN PosicaoLogradouro ON PosicaoLogradouro.cdLogradouro = Logradouro.cdLogradouro AND PosicaoLogradouro.cdBairro = Bairro.cdBairro " +
                               "LEFT JOIN TipoLogradouro ON PosicaoLogradouro.cdTipoLograd = TipoLogradouro.cdTpLogradouro " +

                               " LEFT JOIN CHAVEINSCRICAO on cadastro.cdTipoCadastro = CHAVEINSCRICAO.cdTipoCadastro and cadastro.nrCadastro = CHAVEINSCRICAO.nrCadastro";

                // Caso for um contribuinte rural ele não estará joinado na tabela de valor venal pois cadastro rural tem outra regra.
                if (!grupo.Equals(GRUPO_RURAL))
                {
                    // Joins the latest valuation year not after DataFinal's year. For example,
                    // with years 2019, 2020 and 2022 and DataFinal in 2021, the 2020 row is used.
                    sqlCadastro += " LEFT JOIN ValorVenal ON cadastro.cdTipoCadastro = ValorVenal.cdTipoCadastro and CADASTRO.nrCadastro = VALORVENAL.nrCadastro and valorvenal.dtAnoValorVenal =" +
                          "            (SELECT MAX(dtAnoValorVenal) FROM ValorVenal V" +
                          "            WHERE V.cdTipoCadastro = ValorVenal.cdTipoCadastro" +
                          "            AND V.nrCadastro = VALORVENAL.nrCadastro" +
                          string.Format("            AND V.dtAnoValorVenal <= {0}) ", DataFinal.Year);
                }
                //Validações do cadastro
                sqlCadastro += string.Format(" WHERE cadastro.cdtipocadastro = {0}", ptipoCadastro) +
                    // Somente contribuintes válidos.
                    " AND (cadastro.cdContribuinte > 0 OR cadastro.nrcgccpf > 0)" +
                    " AND " + campoEnviaCadastro + " = 'S' " +
                    " AND (cadastro.inSituacao IN (1, 4, 7, 9, 10, 11)" + //Caso seja um destes status sempre enviará o cadastro;
                    " OR(cadastro.inSituacao NOT IN(1, 4, 7, 9, 10, 11)" +
                    " AND EXISTS (";

                // Matches the January case handled earlier, whether or not DataInicial was already
                // widened. In that case, any TB_DebitoSituacaoEm row also counts as a debit.
                if (DataInicial.Month == 1 & (DataInicial.Year == 2020 || DataInicial.Year == 1920))
                {
                    sqlCadastro += " SELECT TOP 1 1 FROM TB_DebitoSituacaoEm D WHERE cadastro.cdTipoCadastro = d.cdTipoCadastro AND CADASTRO.nrCadastro = d.nrCadastro UNION ";
                }

                // A record whose situation is outside the fixed list is sent only if it has a
                // debit launched between the caller's original start date and DataFinal.
                sqlCadastro += " SELECT TOP 1 1 FROM Debito D WHERE cadastro.cdTipoCadastro = d.cdTipoCadastro AND CADASTRO.nrCadastro = d.nrCadastro AND d.dtLancamento between '" + DataInicialParaMovimento.ToString("yyyy-MM-dd") + "' and '" + DataFinal.ToString("yyyy-MM-dd") + "')))";

                //Usa os valores dos apartamentos mas não gera nenhuma cpi
                if (!string.IsNullOrEmpty(campoEhUnidadeAutonoma))
                {
                    // The comparison with 0 keeps only rows whose linked-unit column is 0. Linked
                    // units reach the result only through the sums in their master's row.
                    sqlCadastro += " AND " + campoEhUnidadeAutonoma + " =0";
                }

                // Caso seja a virada do ano, pegar qualquer alteração dos códigos válidos
                //Cadastro não poder ter sido migrado (cadastro nova)
                if (new DateTime(DataFinal.Year, DataFinal.Month, 1) != new DateTime(2020, 2, 1))
                {
                    // Except when DataFinal falls in the hard-coded month, a record also needs a
                    // change in the widened window to a key field, field 0, a group parameter
                    // value, or the usage-type or property-type field.
                    sqlCadastro += " AND ( EXISTS (SELECT TOP 1 1 FROM LOGCADASTRO WHERE LOGCADASTRO.cdTipoCadastro = Cadastro.cdTipoCadastro AND LOGCADASTRO.nrCadastro = CADASTRO.nrCadastro AND LOGCadastro.nrCampoBoletim in ((select nrCampoBoletim FROM  ESTRUTURACHAVEINSCR WHERE ESTRUTURACHAVEINSCR.cdTipoCadastro = LOGCADASTRO.cdTipoCadastro and ESTRUTURACHAVEINSCR.nrCampoBoletim = LOGCADASTRO.nrCampoBoletim  ) " +
                     string.Format(" , 0, {0}, {1}, {2}) ", chavesInscricoes, campoTipoDeUtlizacaoDoImovel, campoTipoDoImovelParaveriguarSeHaAptos) +
                                         "AND dtalteracao BETWEEN '" + DataInicial.ToString("yyyy-MM-dd") + "' and '" + DataFinal.ToString("yyyy-MM-dd") + "')";

                    // The online protocol check uses the same three situations as the price union.
                    if (!string.IsNullOrEmpty(dbITBIOnline))
                    {
                        sqlCadastro += " OR EXISTS (SELECT 1 FROM [" + dbITBIOnline + "].[dbo].[IT_PROTOCOLOS]" +
                           "            WHERE dtSolicitacao BETWEEN '" + DataInicial.ToString("yyyy-MM-dd") + "' and '" + DataFinal.ToString("yyyy-MM-dd") + "'" +
                           string.Format("            AND sitItbi in ({0},", (short)EnumSituacaoProtocolosITBIOnline.Autorizado) +
                           string.Format("                            {0},", (short)EnumSituacaoProtocolosITBIOnline.Finalizado) +
                           string.Format("                            {0})", (short)EnumSituacaoProtocolosITBIOnline.Transferido) +
                           "            AND cdtipocadastro = CADASTRO.cdTipoCadastro" +
                           "            AND nrcadastro = CADASTRO.nrCadastro)";
                    }
                    // Closes the parenthesis opened before the first EXISTS, so the OR applies
                    // only to the protocol alternative.
                    sqlCadastro += ")";
                }

                // Orders by registry type and number, so the caller receives records in ascending
                // inscription order.
                sqlCadastro += " ORDER BY CADASTRO.CDTIPOCADASTRO, CADASTRO.NRCADASTRO";

                // The column aliases chosen above are the names that must match CadastroDTO for
                // the rows to be filled.
                return Database.Instancia().SelecionarDados<CadastroDTO>(sqlCadastro);
            }
            catch (Exception ex)
            {
                // Rethrows the caught exception, so callers see the messages raised above
                // unchanged.
                throw ex;
            }
        }

        /// <summary>
        /// Enumerador com as situações do acompanhamento do processo de transferencia ITBI
        /// </summary>
        private enum EnumSituacaoProtocolosITBIOnline : short
        {
            Enviado = 1,
            Em_Fisco = 2,
            /// <summary>
            /// Autorizado, Finalizado and Transferido are the only situations accepted by both ITBI
            /// online filters.
            /// </summary>
            Autorizado = 3,
            Finalizado = 4,
            Com_Gestor = 5,
            Suspenso = 6,
            Em_Homologacao = 7,
            Transferido = 8,
            Anulado = 9,
        }

        /// <summary>
        /// Enumerador com os tipos de valores venais do ITBI do Cadastro rural
        /// </summary>
        private enum EnumValorVenalITBICadastroRural : short
        {
            /// <summary>
            /// Values 0 and 1 are matched literally in the rural price CASE, so renumbering them
            /// changes which price column is read.
            /// </summary>
            ValorOriginal = 0,
            ValorApurado = 1,
            ValorDeclarado = 2,
            /// <summary>
            /// This default is outside the CASE's 0 and 1 tests, so it would select the declared
            /// price. It only stays in effect for the non-rural group, where that CASE is never
            /// emitted.
            /// </summary>
            ITBISemTransacaoEfetivada = 9,
        }
    }
}
