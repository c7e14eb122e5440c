/*
 * Builds the list of functional-movement records for one reporting month. BuscarDados runs a
 * single ODBC query through Dapper for employees with a financial header in the month of
 * HistoricoFuncionalParametros.DataInicio. It then walks each row and asks the termination, leave,
 * cession/reception and position-change repositories which movements apply. Each applicable
 * movement becomes a new MovimentacaoDominio carrying the row's identity fields plus movement
 * type, legal act and dates, and the query rows themselves are never returned. The helper
 * repositories are created inside BuscarDados and kept in properties that PreencherCessaoRecepcao
 * also reads, so that method only works during a BuscarDados call.
 */
namespace Torravo.GP.PrestacaoContas.PR.Repositorio.Movimentacao
{
    using System;
    using System.Collections.Generic;
    using System.Data.Odbc;
    using System.Linq;
    using System.Text;
    using Dapper;
    using Dominio;
    using Dominio.Movimentacao;
    using Utils;
    using static Dominio.ENUMSHistFunc;

    /// <summary>
    /// Offers one read operation, BuscarDados, under the shared IRepositorio contract. Each call
    /// rebuilds its helper repositories and runs its own queries.
    /// </summary>
    public class MovimentacaoRepositorio : IRepositorio<MovimentacaoDominio>
    {
        /// <summary>
        /// Only stores the parameters. The connection string and reference date are read later,
        /// when BuscarDados runs.
        /// </summary>
        public MovimentacaoRepositorio(IParametrosParana configuracao)
        {
            _configuracao = configuracao;
        }

        /// <summary>
        /// This helper and the three below stay null until BuscarDados assigns them before its
        /// loop. They are rebuilt on every call with the current connection string and start date.
        /// </summary>
        private AfastamentoRepositorio AfastamentoRepositorio { get; set; }

        private AlterarCargoEmpFuncIndividualRepositorio
            AlterarCargoEmpFuncIndividualRepositorio
        {
            get;
            set;
        }

        private CessaoRecepcaoRepositorio CessaoRecepcaoRepositorio { get; set; }

        private DesligamentoRepositorio DesligamentoRepositorio { get; set; }

        private readonly IParametrosParana _configuracao;

        /// <summary>
        /// Translates the source situation code (IdTipoSituacaoServidorGP) into the output
        /// situation. Ativo, Inativo and Pensionista map one to one, and every other value becomes
        /// Nenhum. Each emitted movement calls this on the query row, so the reported situation is
        /// the row's own.
        /// </summary>
        private TipoDeSituacaoServidor BuscarSituacalServidor(MovimentacaoDominio movimento)
        {
            if (movimento.IdTipoSituacaoServidorGP ==
                TipoDeSituacaoServidorGP.Ativo)
                return TipoDeSituacaoServidor.Ativo;

            if (movimento.IdTipoSituacaoServidorGP ==
                TipoDeSituacaoServidorGP.Inativo)
                return TipoDeSituacaoServidor.Inativo;

            if (movimento.IdTipoSituacaoServidorGP ==
                TipoDeSituacaoServidorGP.Pensionista)
                return TipoDeSituacaoServidor.Pensionista;

            return TipoDeSituacaoServidor.Nenhum;
        }

        /// <summary>
        /// Preenche um movimento de cessão e recepção
        /// </summary> 
        private MovimentacaoDominio PreencherCessaoRecepcao(
            MovimentacaoDominio item,
            TipoMovimentacao tipoMovimentacao,
            TipoOnus tipoOnus, CessaoRecepcaoDominio atoLegal)
        {
            // Starts from a blank record and copies only the identity fields from the query row.
            // NrAtoMovimentacao starts empty, so a movement with no numbered act still carries a
            // non-null act string.
            MovimentacaoDominio instanciaMovimentacao = new MovimentacaoDominio();

            instanciaMovimentacao.IdEntidadeOrigem =
                item.IdEntidadeOrigem;
            instanciaMovimentacao.NrCpf = item.NrCpf;
            instanciaMovimentacao.cdMatricula = item.cdMatricula;
            instanciaMovimentacao.sqContrato = item.sqContrato;
            instanciaMovimentacao.NovaMatricula = item.NovaMatricula;
            instanciaMovimentacao.NmServidor = item.NmServidor;
            instanciaMovimentacao.IdTipoSituacaoServidor =
                BuscarSituacalServidor(item);
            instanciaMovimentacao.IdTipoMovimentacaoFuncional =
                tipoMovimentacao;
            instanciaMovimentacao.NrAtoMovimentacao = string.Empty;

            // A zero onus leaves IdMovimentacaoOnus at its default value.
            if (tipoOnus != 0)
                instanciaMovimentacao.IdMovimentacaoOnus = tipoOnus;

            /*Caso seja cessao ou cessacao, pecorrer a entidadeOrigemMovimentacao cadastrada*/
            if (tipoMovimentacao == TipoMovimentacao.Cessao ||
                tipoMovimentacao == TipoMovimentacao.Recepcao)
            {
                // Only start movements look up the origin entity and the function, so FimCessao
                // and FimRecepcao records leave IdEntidadeOrigemMovimentacao, CdControleFuncao and
                // NmFuncao unset. The lookup goes through CessaoRecepcaoRepositorio, which
                // BuscarDados must already have created.
                CessaoRecepcaoDominio entidadeOrigem =
                    CessaoRecepcaoRepositorio
                        .BuscarEntidadeOrigemMovimentacao(item
                            .cdMatricula,
                            item.sqContrato,
                            item.IdEntidadeOrigem);

                instanciaMovimentacao.IdEntidadeOrigemMovimentacao =
                    entidadeOrigem.idEntidadeOrigemMovimentacao;

                // A positive function code is copied as is. A zero or negative code is replaced by
                // the fixed code 2147483636 with the Sem_Cargo description, which differs from the
                // int.MaxValue code that BuscarDados gives inactive rows without a function.
                if (item.CdControleFuncao > 0)
                {
                    instanciaMovimentacao.CdControleFuncao =
                        item.CdControleFuncao;

                    instanciaMovimentacao.NmFuncao = item.NmFuncao;
                }
                else
                {
                    instanciaMovimentacao.CdControleFuncao =
                        2147483636;

                    instanciaMovimentacao.NmFuncao =
                        Enums.ObterDescricaoEnum
                            <CodigoFuncaoEspecial>(
                                CodigoFuncaoEspecial
                                    .Sem_Cargo);
                }
            }

            // The act fields are filled only when the act has a non-blank number; otherwise the
            // act string stays empty and both act dates keep their defaults. The act string is the
            // year followed by the number with every slash removed: for example, nrAno 5 and
            // nrNumero "12/3" give "5123".
            if (!string.IsNullOrWhiteSpace(atoLegal.nrNumero))
            {
                instanciaMovimentacao.NrAtoMovimentacao =
                    atoLegal.nrAno.ToString() +atoLegal.nrNumero.Replace("/", "");

                // Recupera a data da publicação do ato legal
                instanciaMovimentacao.DtPublicacaoAtoMovimentacao =
                    atoLegal.DtPublicacao;
                instanciaMovimentacao.DtInicioMovimentacao =
                    atoLegal.DtMovimentacao;
            }

            return instanciaMovimentacao;
        }

        /// <summary>
        /// Builds a death movement from the row: identity fields, the row's situation and DtObito,
        /// with an empty act number. No act, origin entity or function data is looked up.
        /// </summary>
        private MovimentacaoDominio BuscarMovimentacaoFalecimento(MovimentacaoDominio movto)
        {
            return new MovimentacaoDominio
            {
                IdEntidadeOrigem =
                    movto.IdEntidadeOrigem,
                NrCpf = movto.NrCpf,
                cdMatricula = movto.cdMatricula,
                sqContrato = movto.sqContrato,
                NovaMatricula = movto.NovaMatricula,
                NmServidor = movto.NmServidor,
                IdTipoSituacaoServidor = BuscarSituacalServidor(movto),
                IdTipoMovimentacaoFuncional =
                    TipoMovimentacao.Falecimento,
                DtObito = movto.DtObito,
                NrAtoMovimentacao = string.Empty
            };
        }

        /// <summary>
        /// Runs the month query, creates the helper repositories, then derives zero or more
        /// movements per row in a fixed order. The order is: death; then, for active rows only,
        /// cession and reception starts and ends, termination or reversal, availability, leave or
        /// mandate loss, and position change. The result holds only these derived movements in that
        /// order, so an empty query, or rows with no applicable movement, give an empty list.
        /// </summary>
        public List<MovimentacaoDominio> BuscarDados()
        {
            // DataInicio is both the competence date matched against FichaFinanceiraHeader and the
            // reference date passed to every helper repository.
            DateTime inicioVigencia =
                this._configuracao.ObjetosParametros
                    .HistoricoFuncionalParametros
                    .DataInicio;

            // Last day of the month that contains DataInicio, worked out by
            // Data.BuscarDataUltimoDiaMes.
            DateTime fimVigencia =
                Data.BuscarDataUltimoDiaMes(
                    _configuracao
                        .ObjetosParametros
                        .HistoricoFuncionalParametros
                        .DataInicio
                );

            // Only MATRICULA rows of this type are joined to supply NovaMatricula.
            int tipoMatricula = 1;
            string connectionString = _configuracao.ConnectionString;

            StringBuilder sql = new StringBuilder();

            // The origin entity id is the first idPessoa read from TCPR2Instalacao, so every
            // result row carries the same value.
            sql.Append("SELECT (SELECT TOP 1 idPessoa FROM TCPR2Instalacao) as idEntidadeOrigem ");
            sql.Append("       , P.NrCpf ");
            sql.Append("       , P.nmPessoa as NmServidor ");
            sql.Append("       , Func.cdMatricula ");
            sql.Append("       , Func.SqContrato ");
            sql.Append("       , Func.DtAdmissao ");
            // Column aliases match MovimentacaoDominio property names so Dapper can map them. The
            // raw situation code lands in IdTipoSituacaoServidorGP, which BuscarSituacalServidor
            // later translates.
            sql.Append("       , Func.inSituacaoFuncional as IdTipoSituacaoServidorGP ");
            sql.Append("       , Func.dtRescisao ");
            sql.Append("       , Func.CdDesligamento ");
            // The function reported is the cargo on the month's financial header, not a column of
            // FUNCIONARIO.
            sql.Append("	      , FFH.cdCargo as CdControleFuncao");
            sql.Append("       , C.nmCargo as nmFuncao ");
            sql.Append("       , TCINS.IN_BENEFICIARIO_INDENIZACAO ");
            sql.Append("       , P.DtObito ");
            sql.Append("       , MATFUNC.MATRICULA AS NovaMatricula");
            sql.Append("  FROM FUNCIONARIO AS Func ");
            // The LEFT JOIN keeps employees with no type-1 registration; their NovaMatricula comes
            // back null.
            sql.Append("  LEFT JOIN MATRICULA AS MATFUNC ON MATFUNC.CDMATRICULA_FUNCIONARIO = Func.cdMatricula ");
            sql.Append("                                                 and MATFUNC.SQCONTRATO_FUNCIONARIO = Func.SqContrato");
            sql.Append("                                                 and MATFUNC.ID_TIPO_MATRICULA = " + tipoMatricula.ToString());
            sql.Append(" INNER JOIN PESSOA P ON P.cdpessoa = Func.cdpessoa ");
            // This INNER JOIN limits the result to employees with a financial header for the
            // competence date placeholder {0}. The subquery keeps only headers whose tpRegistro
            // equals the highest one for that employee, contract and month.
            sql.Append(" INNER JOIN FichaFinanceiraHeader FFH ON FFH.dtCompetencia = '{0}' ");
            sql.Append("                                     AND FFH.cdMatricula = Func.cdMatricula ");
            sql.Append("                                     AND FFH.sqContrato = Func.sqContrato ");
            sql.Append("                                     AND FFH.tpRegistro = (SELECT MAX(tpRegistro) ");
            sql.Append("                                                             FROM FichaFinanceiraHeader  ");
            sql.Append("                                                            WHERE FichaFinanceiraHeader.cdMatricula = Func.cdMatricula ");
            sql.Append("                                                              AND FichaFinanceiraHeader.sqContrato = Func.sqContrato ");
            sql.Append("                                                              AND FichaFinanceiraHeader.dtCompetencia = '{0}' )");
            // The INNER JOIN on CARGO drops rows whose header cargo has no CARGO record.
            sql.Append(" INNER JOIN CARGO C ON C.CdCargo = FFH.cdCargo ");
            sql.Append("  LEFT JOIN TCPR2Cadastro AS TCINS ON TCINS.cdMatricula = Func.cdMatricula ");
            sql.Append("                                  AND TCINS.sqContrato = Func.sqContrato ");
            sql.Append("  LEFT JOIN TCPR_CARGO TCPRC ON TCPRC.CD_CARGO = FFH.cdCargo");
            // Cargos flagged with a special-function code in TCPR_CARGO are excluded. Cargos
            // missing from TCPR_CARGO yield a null code, which COALESCE turns into 0, so those
            // rows stay in.
            sql.Append(" WHERE COALESCE(TCPRC.CD_FUNCAO_ESPECIAL, 0) = 0");

            // string.Format fills every {0} with the start date as yyyy-MM-dd, turning the
            // placeholders into quoted SQL date literals; for a DataInicio on day 1, the literal
            // ends in -01. The builder text must contain no other braces, or Format would throw.
            string sqlFormatted = string.Format(sql.ToString(),
                inicioVigencia.ToString("yyyy-MM-dd"),
                fimVigencia.ToString("yyyy-MM-dd")
            );

            // listMovimentacaoRetorno holds the raw query rows, while listMovimentacaoSessao
            // collects the derived movements and is the list returned.
            List<MovimentacaoDominio> listMovimentacaoRetorno
                = new List<MovimentacaoDominio>();

            List<MovimentacaoDominio> listMovimentacaoSessao
                = new List<MovimentacaoDominio>();

            // The connection lives only for the query: Dapper opens it as needed and the using
            // block closes it. The helper repositories below work from the connection string, not
            // from this connection.
            using (OdbcConnection conn =
                new OdbcConnection(connectionString))
            {
                listMovimentacaoRetorno =
                    conn.Query<MovimentacaoDominio>(sqlFormatted).ToList();
            }

            // The helpers must be created here, after the query and before the loop, because the
            // loop and PreencherCessaoRecepcao reach them through these properties. Each one gets
            // the same connection string and start date.
            this.AfastamentoRepositorio =
                new AfastamentoRepositorio(connectionString,
                    inicioVigencia);
            this.AlterarCargoEmpFuncIndividualRepositorio =
                new AlterarCargoEmpFuncIndividualRepositorio(
                    connectionString, inicioVigencia);
            this.CessaoRecepcaoRepositorio =
                new CessaoRecepcaoRepositorio(connectionString,
                    inicioVigencia);
            this.DesligamentoRepositorio
                = new DesligamentoRepositorio(connectionString,
                    inicioVigencia);

            foreach (MovimentacaoDominio item in listMovimentacaoRetorno)
            {
                // An inactive row with function code 0 is given code int.MaxValue and the
                // Cargo_EmpregoDesconhecido description. The row is changed in place before
                // BuscarTipoMovimentacao sees it.
                if (item.IdTipoSituacaoServidorGP == TipoDeSituacaoServidorGP.Inativo &&
                item.CdControleFuncao == 0)
                {
                    item.CdControleFuncao = int.MaxValue;
                    item.NmFuncao = Enums
                                        .ObterDescricaoEnum
                                        <CodigoFuncaoEspecial>(
                                            CodigoFuncaoEspecial
                                            .Cargo_EmpregoDesconhecido);
                }

                // The termination type is worked out once per row and reused by the death check
                // and by the termination branches below.
                TipoMovimentacao tipoMovimentacao =
             DesligamentoRepositorio.BuscarTipoMovimentacao(item);

                // Death is checked for every row whatever its situation, and this check sits
                // outside the try block, so a failure here is not wrapped with the employee's
                // registration.
                if (tipoMovimentacao == TipoMovimentacao
                        .Falecimento)
                {
                    MovimentacaoDominio auxiliar =
                        BuscarMovimentacaoFalecimento(item);

                    listMovimentacaoSessao.Add(auxiliar);
                }

                // All other movements are emitted only for active rows. The checks are
                // independent, so one row can add several movements, for example both a cession
                // start and a position change.
                if (item.IdTipoSituacaoServidorGP ==
                    TipoDeSituacaoServidorGP.Ativo)
                {
                    // Any failure while deriving this row's movements is rethrown with the
                    // registration and contract sequence in the message and the original exception
                    // as inner exception. This stops the whole run.
                    try
                    {
                        // Cession uses the cession onus and the cession act; reception below does
                        // the same with the reception onus and act.
                        if (CessaoRecepcaoRepositorio
                            .EhCessao(item))
                        {
                            listMovimentacaoSessao
                                .Add(PreencherCessaoRecepcao(item,
                                    TipoMovimentacao.Cessao,
                                    CessaoRecepcaoRepositorio
                                        .BuscarOnus(
                                            TipoMovimentacao
                                                .Cessao,
                                            item), CessaoRecepcaoRepositorio.BuscarAtoLegalCessao(item.cdMatricula, item.sqContrato)
                                ));
                        }

                        if (CessaoRecepcaoRepositorio
                            .EhRecepcao(item))
                        {
                            listMovimentacaoSessao
                                .Add(PreencherCessaoRecepcao(item,
                                    TipoMovimentacao.Recepcao,
                                    CessaoRecepcaoRepositorio
                                        .BuscarOnus(
                                            TipoMovimentacao
                                                .Recepcao,
                                            item), CessaoRecepcaoRepositorio.BuscarAtoLegalRecepcao(item.cdMatricula, item.sqContrato)
                                ));
                        }

                        // Cession and reception ends pass TipoOnus.Nenhum and reuse the start act
                        // lookups. PreencherCessaoRecepcao fills no origin entity or function for
                        // them.
                        if (CessaoRecepcaoRepositorio
                            .EhFimCessao(item))
                        {
                            listMovimentacaoSessao
                                .Add(PreencherCessaoRecepcao(item,
                                    TipoMovimentacao.FimCessao,
                                    TipoOnus.Nenhum, CessaoRecepcaoRepositorio.BuscarAtoLegalCessao(item.cdMatricula, item.sqContrato)));
                        }

                        if (CessaoRecepcaoRepositorio
                            .EhFimRecepcao(item))
                        {
                            listMovimentacaoSessao
                                .Add(PreencherCessaoRecepcao(item,
                                    TipoMovimentacao.FimRecepcao,
                                    TipoOnus.Nenhum, CessaoRecepcaoRepositorio.BuscarAtoLegalRecepcao(item.cdMatricula, item.sqContrato)));
                        }

                        // Reversal of inactivation and the termination types below are mutually
                        // exclusive because they test the same tipoMovimentacao. The reversal
                        // record keeps the row's function and origin entity, while termination
                        // records carry neither.
                        if (tipoMovimentacao == TipoMovimentacao
                                .Cancelamento_ReversaoInativacao)
                        {
                            MovimentacaoDominio
                                instanciaMovimentacao =
                                    new MovimentacaoDominio();

                            instanciaMovimentacao
                                .IdEntidadeOrigem =
                                item.IdEntidadeOrigem;
                            instanciaMovimentacao.NrCpf = item.NrCpf;
                            instanciaMovimentacao.cdMatricula =
                                item.cdMatricula;
                            instanciaMovimentacao.sqContrato =
                                item.sqContrato;
                            instanciaMovimentacao.NovaMatricula =
                                item.NovaMatricula;
                            instanciaMovimentacao.NmServidor =
                                item.NmServidor;
                            instanciaMovimentacao
                                .IdTipoSituacaoServidor =
                                BuscarSituacalServidor(
                                    item);
                            instanciaMovimentacao
                                .IdTipoMovimentacaoFuncional =
                                TipoMovimentacao
                                    .Cancelamento_ReversaoInativacao;

                            CessaoRecepcaoDominio entidadeOrigem =
                                CessaoRecepcaoRepositorio
                                    .BuscarEntidadeOrigemMovimentacao(item
                                        .cdMatricula,
                                        item.sqContrato,
                                        item.IdEntidadeOrigem);

                            instanciaMovimentacao
                                .IdEntidadeOrigemMovimentacao =
                                entidadeOrigem
                                    .idEntidadeOrigemMovimentacao;
                            instanciaMovimentacao.CdControleFuncao =
                                item.CdControleFuncao;
                            instanciaMovimentacao.NmFuncao =
                                item.NmFuncao;

                            DesligamentoDominio atoLegal =
                                DesligamentoRepositorio.BuscarAtoLegal(
                                    item);

                            instanciaMovimentacao.NrAtoMovimentacao =
                                string.Empty;

                            // The act string is built only when the number is neither empty nor
                            // null, as year plus number without slashes. Both act dates are copied
                            // even when no number was found.
                            if (atoLegal.nrNumero != string.Empty &&
                                atoLegal.nrNumero != null)
                                instanciaMovimentacao
                                        .NrAtoMovimentacao =
                                    atoLegal.nrAno.ToString() +
                                    atoLegal.nrNumero.Replace("/", "");


                            instanciaMovimentacao
                                    .DtPublicacaoAtoMovimentacao =
                                atoLegal.DtPublicacao;

                            instanciaMovimentacao
                                    .DtInicioMovimentacao =
                                atoLegal.DtMovimentacao;

                            listMovimentacaoSessao
                                .Add(instanciaMovimentacao);
                        }
                        else if (tipoMovimentacao ==
                                 TipoMovimentacao.Exoneracao ||
                                 tipoMovimentacao ==
                                 TipoMovimentacao.Demissao ||
                                 tipoMovimentacao ==
                                 TipoMovimentacao
                                     .CancelamentoPensao ||
                                 tipoMovimentacao ==
                                 TipoMovimentacao.Inativacao)
                        {
                            MovimentacaoDominio
                                instanciaMovimentacao =
                                    new MovimentacaoDominio();

                            instanciaMovimentacao
                                .IdEntidadeOrigem =
                                item.IdEntidadeOrigem;
                            instanciaMovimentacao.NrCpf = item.NrCpf;
                            instanciaMovimentacao.cdMatricula =
                                item.cdMatricula;
                            instanciaMovimentacao.sqContrato =
                                item.sqContrato;
                            instanciaMovimentacao.NovaMatricula =
                                item.NovaMatricula;
                            instanciaMovimentacao.NmServidor =
                                item.NmServidor;
                            instanciaMovimentacao
                                .IdTipoSituacaoServidor =
                                BuscarSituacalServidor(
                                    item);
                            instanciaMovimentacao
                                .IdTipoMovimentacaoFuncional =
                                tipoMovimentacao;

                            DesligamentoDominio atoLegal =
                                DesligamentoRepositorio.BuscarAtoLegal(
                                    item);

                            instanciaMovimentacao.NrAtoMovimentacao =
                                string.Empty;

                            if (atoLegal.nrNumero != string.Empty &&
                                atoLegal.nrNumero != null)
                                instanciaMovimentacao
                                        .NrAtoMovimentacao =
                                    atoLegal.nrAno.ToString() +
                                    atoLegal.nrNumero.Replace("/", "");

                            if (atoLegal.DtPublicacao !=
                                DateTime.MinValue)
                                instanciaMovimentacao
                                        .DtPublicacaoAtoMovimentacao =
                                    atoLegal.DtPublicacao;

                            instanciaMovimentacao
                                    .DtPublicacaoAtoMovimentacao =
                                atoLegal.DtPublicacao;

                            instanciaMovimentacao
                                    .DtInicioMovimentacao =
                                atoLegal.DtMovimentacao;


                            listMovimentacaoSessao
                                .Add(instanciaMovimentacao);
                        }

                        // Availability is checked independently of the branches above, so it can
                        // be added alongside a termination or reversal for the same row.
                        if (this.AfastamentoRepositorio
                            .EhDisponibilidade(item))
                        {
                            MovimentacaoDominio
                                instanciaMovimentacao =
                                    new MovimentacaoDominio();

                            instanciaMovimentacao
                                .IdEntidadeOrigem =
                                item.IdEntidadeOrigem;
                            instanciaMovimentacao.NrCpf = item.NrCpf;
                            instanciaMovimentacao.cdMatricula =
                                item.cdMatricula;
                            instanciaMovimentacao.sqContrato =
                                item.sqContrato;
                            instanciaMovimentacao.NovaMatricula =
                                item.NovaMatricula;
                            instanciaMovimentacao.NmServidor =
                                item.NmServidor;
                            instanciaMovimentacao
                                .IdTipoSituacaoServidor =
                                BuscarSituacalServidor(
                                    item);
                            instanciaMovimentacao
                                .IdTipoMovimentacaoFuncional =
                                TipoMovimentacao
                                    .Disponibilidade;

                            // The act lookup receives the new record, with its identity fields and
                            // movement type already set, rather than the query row.
                            AfastamentoDominio atoLegal =
                                AfastamentoRepositorio
                                    .BuscarAtoLegal(
                                        instanciaMovimentacao);

                            instanciaMovimentacao.NrAtoMovimentacao =
                                string.Empty;

                            if (atoLegal.nrNumero != string.Empty &&
                                atoLegal.nrNumero != null)
                                instanciaMovimentacao
                                        .NrAtoMovimentacao =
                                    atoLegal.nrAno.ToString() +
                                    atoLegal.nrNumero.Replace("/", "");

                            // The publication date is copied only when the act has one (not
                            // DateTime.MinValue). Availability records get no start date.
                            if (atoLegal.DtPublicacao !=
                                DateTime.MinValue)
                                instanciaMovimentacao
                                        .DtPublicacaoAtoMovimentacao =
                                    atoLegal.DtPublicacao;

                            listMovimentacaoSessao
                                .Add(instanciaMovimentacao);
                        }

                        // Leave start, leave end and loss of elective mandate form one else-if
                        // chain, so at most one of the three is added per row, and leave start
                        // takes precedence.
                        if (this.AfastamentoRepositorio
                            .EhFastamentoInicioLicencaSemVencimentos(item))
                        {
                            MovimentacaoDominio
                                instanciaMovimentacao =
                                    new MovimentacaoDominio();

                            instanciaMovimentacao
                                .IdEntidadeOrigem =
                                item.IdEntidadeOrigem;
                            instanciaMovimentacao.NrCpf = item.NrCpf;
                            instanciaMovimentacao.cdMatricula =
                                item.cdMatricula;
                            instanciaMovimentacao.sqContrato =
                                item.sqContrato;
                            instanciaMovimentacao.NovaMatricula =
                                item.NovaMatricula;
                            instanciaMovimentacao.NmServidor =
                                item.NmServidor;
                            instanciaMovimentacao
                                .IdTipoSituacaoServidor =
                                BuscarSituacalServidor(
                                    item);
                            instanciaMovimentacao
                                .IdTipoMovimentacaoFuncional =
                                TipoMovimentacao
                                    .InicioLicencaSemVencimentos;

                            AfastamentoDominio atoLegal =
                                AfastamentoRepositorio
                                    .BuscarAtoLegal(
                                        instanciaMovimentacao);

                            instanciaMovimentacao.NrAtoMovimentacao =
                                string.Empty;

                            if (atoLegal.nrNumero != string.Empty &&
                                atoLegal.nrNumero != null)
                                instanciaMovimentacao
                                        .NrAtoMovimentacao =
                                    atoLegal.nrAno.ToString() +
                                    atoLegal.nrNumero.Replace("/", "");

                            if (atoLegal.DtPublicacao !=
                                DateTime.MinValue)
                                instanciaMovimentacao
                                        .DtPublicacaoAtoMovimentacao =
                                    atoLegal.DtPublicacao;

                            // Unlike the publication date, the start date is copied even when the
                            // act has none.
                            instanciaMovimentacao.DtInicioMovimentacao =
                                atoLegal.DtMovimentacao;

                            listMovimentacaoSessao
                                .Add(instanciaMovimentacao);
                        }
                        else if (
                            this.AfastamentoRepositorio
                                .EhFastamentoFimLicencaSemVencimentos(
                                    item))
                        {
                            MovimentacaoDominio
                                instanciaMovimentacao =
                                    new MovimentacaoDominio();

                            instanciaMovimentacao
                                .IdEntidadeOrigem =
                                item.IdEntidadeOrigem;
                            instanciaMovimentacao.NrCpf = item.NrCpf;
                            instanciaMovimentacao.cdMatricula =
                                item.cdMatricula;
                            instanciaMovimentacao.sqContrato =
                                item.sqContrato;
                            instanciaMovimentacao.NovaMatricula =
                                item.NovaMatricula;
                            instanciaMovimentacao.NmServidor =
                                item.NmServidor;
                            instanciaMovimentacao
                                .IdTipoSituacaoServidor =
                                BuscarSituacalServidor(
                                    item);
                            instanciaMovimentacao
                                .IdTipoMovimentacaoFuncional =
                                TipoMovimentacao
                                    .FimLicencaSemVencimentos;

                            AfastamentoDominio atoLegal =
                                AfastamentoRepositorio
                                    .BuscarAtoLegal(
                                        instanciaMovimentacao);

                            instanciaMovimentacao.NrAtoMovimentacao =
                                string.Empty;

                            if (atoLegal.nrNumero != string.Empty &&
                                atoLegal.nrNumero != null)
                                instanciaMovimentacao
                                        .NrAtoMovimentacao =
                                    atoLegal.nrAno.ToString() +
                                    atoLegal.nrNumero.Replace("/", "");

                            if (atoLegal.DtPublicacao !=
                                DateTime.MinValue)
                                instanciaMovimentacao
                                        .DtPublicacaoAtoMovimentacao =
                                    atoLegal.DtPublicacao;

                            instanciaMovimentacao.DtInicioMovimentacao =
                                atoLegal.DtMovimentacao;

                            listMovimentacaoSessao
                                .Add(instanciaMovimentacao);
                        }
                        else if (
                            this.AfastamentoRepositorio
                                .EhCassacaoMandatoEletivo(item))
                        {
                            // Loss of elective mandate has no act lookup, so the record carries
                            // only identity, situation and movement type.
                            MovimentacaoDominio
                                instanciaMovimentacao =
                                    new MovimentacaoDominio();

                            instanciaMovimentacao
                                .IdEntidadeOrigem =
                                item.IdEntidadeOrigem;
                            instanciaMovimentacao.NrCpf = item.NrCpf;
                            instanciaMovimentacao.cdMatricula =
                                item.cdMatricula;
                            instanciaMovimentacao.sqContrato =
                                item.sqContrato;
                            instanciaMovimentacao.NovaMatricula =
                                item.NovaMatricula;
                            instanciaMovimentacao.NmServidor =
                                item.NmServidor;
                            instanciaMovimentacao
                                .IdTipoSituacaoServidor =
                                BuscarSituacalServidor(
                                    item);
                            instanciaMovimentacao
                                .IdTipoMovimentacaoFuncional =
                                TipoMovimentacao
                                    .CassacaoMandatoEletivo;

                            listMovimentacaoSessao
                                .Add(instanciaMovimentacao);

                            // Clearing the act number after Add still changes the listed record,
                            // because the list holds the same object reference.
                            instanciaMovimentacao.NrAtoMovimentacao =
                                string.Empty;
                        }

                        // Position change is checked independently of every branch above, and it
                        // fetches its origin entity through CessaoRecepcaoRepositorio.
                        if (this
                            .AlterarCargoEmpFuncIndividualRepositorio
                            .EhAlterarCargoEmpFuncIndividual(item))
                        {
                            MovimentacaoDominio
                                instanciaMovimentacao =
                                    new MovimentacaoDominio();

                            instanciaMovimentacao
                                .IdEntidadeOrigem =
                                item.IdEntidadeOrigem;
                            instanciaMovimentacao.NrCpf = item.NrCpf;
                            instanciaMovimentacao.cdMatricula =
                                item.cdMatricula;
                            instanciaMovimentacao.sqContrato =
                                item.sqContrato;
                            instanciaMovimentacao.NovaMatricula =
                                item.NovaMatricula;
                            instanciaMovimentacao.NmServidor =
                                item.NmServidor;
                            instanciaMovimentacao
                                .IdTipoSituacaoServidor =
                                BuscarSituacalServidor(
                                    item);
                            instanciaMovimentacao
                                .IdTipoMovimentacaoFuncional =
                                TipoMovimentacao
                                    .AlterarCargo_Emprego_FuncaoIndividual;

                            CessaoRecepcaoDominio entidadeOrigem =
                                CessaoRecepcaoRepositorio
                                    .BuscarEntidadeOrigemMovimentacao(item
                                        .cdMatricula,
                                        item.sqContrato,
                                        item.IdEntidadeOrigem);

                            instanciaMovimentacao
                                .IdEntidadeOrigemMovimentacao =
                                entidadeOrigem
                                    .idEntidadeOrigemMovimentacao;

                            AlterarCargoEmpFuncIndDominio atoLegal =
                                AlterarCargoEmpFuncIndividualRepositorio
                                    .BuscarAtoLegal(
                                        instanciaMovimentacao);

                            // The act is stored as separate document type, year and number fields
                            // instead of the combined NrAtoMovimentacao string; the number still
                            // has its slashes removed.
                            instanciaMovimentacao.IdTipoDocumento =
                                (TipoLegislacao) atoLegal
                                    .idTipoDocumento;

                            instanciaMovimentacao.NrAno =
                                atoLegal.nrAno;
                            instanciaMovimentacao.NrNumero =
                                atoLegal.nrNumero.Replace("/", "");
                            // Function code and name come from the position-change repository's
                            // cdCargo and nmCargo properties, not from the query row.
                            instanciaMovimentacao.CdControleFuncao =
                                AlterarCargoEmpFuncIndividualRepositorio
                                    .cdCargo;
                            instanciaMovimentacao.NmFuncao =
                                AlterarCargoEmpFuncIndividualRepositorio
                                    .nmCargo;

                            listMovimentacaoSessao
                                .Add(instanciaMovimentacao);

                            // As with mandate loss, this runs on the object already in the list,
                            // so the listed record ends with an empty NrAtoMovimentacao.
                            instanciaMovimentacao.NrAtoMovimentacao =
                                string.Empty;
                        }
                    }
                    catch (Exception e)
                    {
                        // Wraps the exception in a plain Exception that names cdMatricula and
                        // sqContrato; no further rows are processed after it.
                        throw new Exception(
                            string.Format(
                                "Não foi possível gerar o arquivo de movimentação para funcionário Matricula = {0} sequência {1}",
                                item.cdMatricula, item.sqContrato), e);
                    }
                }


            }

            // Returns only the derived movements, in the order they were added; the raw query rows
            // are discarded.
            return listMovimentacaoSessao;
        }
    }
}
