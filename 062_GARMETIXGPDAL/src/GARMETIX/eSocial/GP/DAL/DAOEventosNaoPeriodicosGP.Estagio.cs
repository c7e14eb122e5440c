/*
 * Each method opens a connection chosen by cdEmpresa, runs one parameterized query through Dapper
 * and returns the first row as a dynamic object, or null when nothing matches. Column aliases give
 * each value the name by which callers read it from that row. cdEmpresa only selects the
 * connection; neither query filters on it.
 */
using System.Data;
using System.Linq;
using Dapper;

namespace GARMETIX.eSocial.GP.DAL
{
    /// <summary>
    /// Reads that the worker-without-bond events (S-2300 and S-2306) share: an intern's data and
    /// an address from the street-segment table.
    /// </summary>
    public partial class DAOEventosNaoPeriodicosGP
    {
        /// <summary>
        /// The address of a street segment (country, state, municipality, street, segment) as the
        /// events take it, or null when the segment is not registered.
        /// </summary>
        protected dynamic ObterPosicaoLogradouro(int cdEmpresa, int cdLogradouro, int cdMunicipio, int cdUF, int cdPais, int nrSegmento)
        {
            // The five WHERE keys identify the segment. Because LOGRADOURO is an INNER JOIN, a
            // segment whose street row is missing returns null. BAIRRO and UnidadeFederacao are
            // LEFT JOINs, so a missing one leaves bairro or UF null. FORMAT pads the CEP to 8
            // digits, so 1310100 gives "01310100". nrLograd is taken from the segment's
            // dsSegmento. Only the database name of the state table is put into the text; every
            // filter value goes as a parameter.
            string cmd = $@"SELECT L.nmLogradouro dscLograd,
                                   PL.dsSegmento nrLograd,
                                   B.nmBairro bairro,
                                   FORMAT(PL.cdCEP, '00000000') cep,
                                   PL.cdMunicipio codMunic,
                                   UF.sgUF UF,
                                   PL.cdUF cdUF
                              FROM POSICAOLOGRADOURO PL
                             INNER JOIN LOGRADOURO L ON L.cdPais = PL.cdPais AND L.cdUF = PL.cdUF
                                                    AND L.cdMunicipio = PL.cdMunicipio AND L.cdLogradouro = PL.cdLogradouro
                              LEFT JOIN BAIRRO B ON B.cdPais = PL.cdPais AND B.cdUF = PL.cdUF
                                                AND B.cdMunicipio = PL.cdMunicipio AND B.cdBairro = PL.cdBairro
                              LEFT JOIN {Conexoes.ConexaoGPG.NomeCompletoBanco}.dbo.UnidadeFederacao UF ON UF.cdPais = PL.cdPais AND UF.cdUF = PL.cdUF
                             WHERE PL.cdPais = @cdPais AND PL.cdUF = @cdUF AND PL.cdMunicipio = @cdMunicipio
                               AND PL.cdLogradouro = @cdLogradouro AND PL.nrSegmento = @nrSegmento";
            // The using disposes the connection once the row is read. Dapper's Query buffers rows
            // by default, so the returned row stays readable after the connection closes.
            using (IDbConnection conn = Conexoes.ObterConexao(cdEmpresa).Connection)
            {
                conn.Open();
                // The anonymous object's property names bind to @cdPais, @cdUF, @cdMunicipio,
                // @cdLogradouro and @nrSegmento. If several rows matched, only the first would be
                // returned.
                return conn.Query<dynamic>(cmd, new { cdPais, cdUF, cdMunicipio, cdLogradouro, nrSegmento }).FirstOrDefault();
            }
        }

        /// <summary>
        /// The internship of a contract (FuncionarioEstagio) with its teaching institution, its
        /// integration agent (both external entities) and its supervisor, or null when the
        /// contract is no internship.
        /// </summary>
        protected dynamic ObterDadosEstagiario(int cdEmpresa, int cdMatricula, int sqContrato)
        {
            // Every join is a LEFT JOIN, so the internship row comes back even without an
            // institution, an agent or a supervisor; their columns are then null. FORMAT pads the
            // CNPJs to 14 digits, the CPF to 11 and the CEPs to 8. For each entity the country,
            // state, municipality and street codes, with a constant segment 0, are the keys that
            // ObterPosicaoLogradouro takes. UnidadeFederacao has no database prefix here, so it
            // resolves in the company connection's database.
            string cmd = @"SELECT FE.cdNatEstagio natEstagio,
                                  FE.cdnivEstagio nivEstagio,
                                  FE.dsAreaEstagio areaAtuacao,
                                  FE.nrApoliceSeguroEstagio nrApol,
                                  FE.dtPrevistaTerminoEstagio dtPrevTerm,
                                  FORMAT(IE.nrInscricao, '00000000000000') cnpjInstEnsino,
                                  IE.nmEntidade nmRazaoInstEnsino,
                                  IE.dsEndereco dscLogradInstEnsino,
                                  IE.nrEndereco nrLogradInstEnsino,
                                  BIE.nmBairro bairroInstEnsino,
                                  FORMAT(IE.cdCep, '00000000') cepInstEnsino,
                                  IE.cdMunicipio codMunicInstEnsino,
                                  UFIE.sgUF sgUFInstEnsino,
                                  IE.cdUF cdUFInstEnsino,
                                  IE.cdPais cdPaisInstEnsino,
                                  IE.cdLogradouro CdLogradouroInstEnsino,
                                  0 NrSegmentoInstEnsino,
                                  FORMAT(AI.nrInscricao, '00000000000000') cnpjAgeIntegracao,
                                  AI.nmEntidade nmRazaoAgeIntegracao,
                                  AI.dsEndereco dscLogradAgeIntegracao,
                                  AI.nrEndereco nrLogradAgeIntegracao,
                                  BAI.nmBairro bairroAgeIntegracao,
                                  FORMAT(AI.cdCep, '00000000') cepAgeIntegracao,
                                  AI.cdMunicipio codMunicAgeIntegracao,
                                  UFAI.sgUF sgUFAgeIntegracao,
                                  AI.cdUF cdUFAgeIntegracao,
                                  AI.cdPais cdPaisAgeIntegracao,
                                  AI.cdLogradouro CdLogradouroAgeIntegracao,
                                  0 NrSegmentoAgeIntegracao,
                                  FORMAT(PS.nrCPF, '00000000000') cpfSupervisor,
                                  PS.nmPessoa nmSuperv
                             FROM FuncionarioEstagio FE
                             LEFT JOIN EntidadeExterna IE ON IE.ID = FE.ID_ENT_EXT_INST_ENSINO
                             LEFT JOIN BAIRRO BIE ON BIE.cdPais = IE.cdPais AND BIE.cdUF = IE.cdUF
                                                 AND BIE.cdMunicipio = IE.cdMunicipio AND BIE.cdBairro = IE.cdBairro
                             LEFT JOIN UnidadeFederacao UFIE ON UFIE.cdPais = IE.cdPais AND UFIE.cdUF = IE.cdUF
                             LEFT JOIN EntidadeExterna AI ON AI.ID = FE.ID_ENT_EXT_AGENTE_INTEGR
                             LEFT JOIN BAIRRO BAI ON BAI.cdPais = AI.cdPais AND BAI.cdUF = AI.cdUF
                                                 AND BAI.cdMunicipio = AI.cdMunicipio AND BAI.cdBairro = AI.cdBairro
                             LEFT JOIN UnidadeFederacao UFAI ON UFAI.cdPais = AI.cdPais AND UFAI.cdUF = AI.cdUF
                             LEFT JOIN PESSOA PS ON PS.cdPessoa = FE.cdPessoaSupervisorEstagio
                            WHERE FE.cdMatricula = @cdMatricula AND FE.sqContrato = @sqContrato";
            // The connection is opened per call and disposed when the block ends. Dapper's default
            // buffering keeps the row usable after the connection closes.
            using (IDbConnection conn = Conexoes.ObterConexao(cdEmpresa).Connection)
            {
                conn.Open();
                // Filters on the contract alone: @cdMatricula and @sqContrato. If several
                // FuncionarioEstagio rows matched, only the first would be returned.
                return conn.Query<dynamic>(cmd, new { cdMatricula, sqContrato }).FirstOrDefault();
            }
        }
    }
}
