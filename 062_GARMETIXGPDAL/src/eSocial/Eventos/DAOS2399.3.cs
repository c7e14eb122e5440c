/*
 * Builds the data for a worker's termination without employment link as a list of dynamic
 * ExpandoCustom trees, one per row returned by ObterDadosDesligamento for the key. The
 * retification flag is first stored in _indRetif and mapped to _tpCalculo, and for non-1 values
 * the termination competence is looked up. The company's payroll date then decides whether payment
 * details, collective health info, lawsuits, multiple links and contribution processes are loaded,
 * all with the same key, payroll date and competence. Any failure while building an item aborts
 * the whole call.
 */
using System;
using System.Collections.Generic;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using System.Diagnostics.CodeAnalysis;
using GARMETIX.eSocial.DAL;
using GARMETIX.GP.Utils;
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    public partial class DAOS2399 : DAOS2299
    {
        /// <summary>
        /// indRetif 1 yields _tpCalculo 1 and leaves the competence at DateTime.MinValue; any other
        /// value yields _tpCalculo 2 and queries the competence.
        /// </summary>
        public virtual List<object> ObterDadosEvento(ChaveS2399 chave, int indRetif)
        {
            _indRetif = indRetif;
            // DateTime.MinValue marks "no termination competence" and is passed unchanged to the
            // detail helpers when indRetif is 1.
            DateTime dtCompRescisao = DateTime.MinValue;
            if (_indRetif == 1)
            {
                _tpCalculo = 1;
            }
            else
            {
                // Reached for every indRetif other than 1, not only for 2.
                _tpCalculo = 2;
                var dao = new DAOFichaFinanceira(this.Conexoes);
                dtCompRescisao = dao.ObtemCompetenciaDaRescisao(chave.CdEmpresa, chave.CdMatricula, chave.SqContrato);
            }
            // When the company's payroll date is DateTime.MinValue, the detail sections below stay
            // empty or unset.
            DateTime dtFolha = daoEmpresa.ObterDadosEmpresa(chave.CdEmpresa).DtFolha;
            List<object> lista = new List<object>();
            var desligamentos = ObterDadosDesligamento(chave);
            foreach (dynamic funcionario in desligamentos)
            {
                try
                {
                    dynamic item = new ExpandoCustom();
                    item.Id = ObterIdEvento(chave.CdEmpresa);
                    item.cdEmpresa = chave.CdEmpresa;
                    item.ideEvento = ObterIdeEvento(chave.CdEmpresa);
                    item.ideEvento.indRetif = _indRetif;
                    if (_indRetif == 2)
                    {
                        item.ideEvento.nrRecibo = "00000000000000000000";
                    }
                    item.ideEmpregador = ObterIdeEmpregador(chave.CdEmpresa);
                    item.ideTrabSemVinculo = new ExpandoCustom();
                    item.ideTrabSemVinculo.cpfTrab = funcionario.cpfTrab;
                    item.ideTrabSemVinculo.nisTrab = funcionario.nisTrab;
                    // Read inside the loop with the same key, so every item gets the category of
                    // that key rather than of the row.
                    dynamic categoria = ObterDadosCategoria(chave);
                    item.ideTrabSemVinculo.codCateg = categoria.codCateg;
                    item.ideTrabSemVinculo.cdMatricula = chave.CdMatricula;
                    item.ideTrabSemVinculo.sqContrato = chave.SqContrato;
                    item.infoTSVTermino = new ExpandoCustom();
                    item.infoTSVTermino.mtvDesligTSV = funcionario.mtvDeslig;
                    item.infoTSVTermino.dtTerm = funcionario.dtDeslig;
                    // Example: percAliment 30 gives pensAlim 1 and percAliment 30, while 0 or a
                    // negative result gives pensAlim 0 and percAliment 0.
                    decimal percentual_aliment = this.ObterPercAliment(funcionario.percAliment);
                    if (percentual_aliment > 0)
                    {
                        item.infoTSVTermino.pensAlim = 1;
                    }
                    else
                    {
                        item.infoTSVTermino.pensAlim = 0;
                    }

                    if (item.infoTSVTermino.pensAlim == 1 || item.infoTSVTermino.pensAlim == 3)
                    {
                        item.infoTSVTermino.percAliment = percentual_aliment;
                    }
                    else
                    {
                        item.infoTSVTermino.percAliment = 0;
                    }

                    item.infoTSVTermino.vrAlim = null;

                    item.infoTSVTermino.verbasResc = new ExpandoCustom();
                    item.infoTSVTermino.verbasResc.dmDev = new ExpandoCustom();

                    var dm = new List<object>();
                    dynamic verbasResc = new ExpandoCustom();
                    verbasResc.ideDmDev = funcionario.ideDmDev;

                    var estabLot = new List<object>();
                    dynamic ideEstabLot = new ExpandoCustom();
                    ideEstabLot.tpInsc = chave.TpInsc;
                    ideEstabLot.nrInsc = chave.NrInsc;

                    ideEstabLot.codLotacao = chave.NrInsc;

                    // Empty defaults keep these members present even when no payroll date is
                    // available.
                    ideEstabLot.detVerbas = new ExpandoCustom();
                    ideEstabLot.infoSaudeColet = new ExpandoCustom();
                    if (dtFolha > DateTime.MinValue)
                    {
                        ideEstabLot.detVerbas = ObterDetalhesVerbas(chave, dtFolha, dtCompRescisao);
                        ideEstabLot.infoSaudeColet = ObterinfoSaudeColet(chave, dtFolha, dtCompRescisao);
                    }

                    ideEstabLot.infoSimples = new ExpandoCustom();
                    ideEstabLot.infoSimples.indSimples = null;

                    estabLot.Add(ideEstabLot);
                    verbasResc.ideEstabLot = new ExpandoCustom();
                    // The one-element establishment list replaces the empty object assigned just
                    // before.
                    verbasResc.ideEstabLot = estabLot;

                    dm.Add(verbasResc);
                    item.infoTSVTermino.verbasResc.dmDev = dm;

                    if (dtFolha > DateTime.MinValue)
                    {
                        // Unlike infoMV, procJudTrab and procCS get no default, so without a
                        // payroll date these members are never set on the item.
                        item.infoTSVTermino.verbasResc.procJudTrab = ObterProcessoJudTrab(chave, dtFolha, dtCompRescisao);
                    }

                    item.infoTSVTermino.verbasResc.infoMV = new ExpandoCustom();
                    if (dtFolha > DateTime.MinValue)
                    {
                        item.infoTSVTermino.verbasResc.infoMV = ObterDadosMultiplosVinculos(chave, dtFolha, dtCompRescisao);
                    }

                    if (dtFolha > DateTime.MinValue)
                    {
                        item.infoTSVTermino.verbasResc.procCS = ObterProcessoContribuicaoSocial(chave, dtFolha, dtCompRescisao);
                    }

                    item.infoTSVTermino.quarentena = new ExpandoCustom();
                    item.infoTSVTermino.quarentena.dtFimQuar = null;

                    lista.Add(item);
                }
                catch (Exception ex)
                {
                    // The original exception is kept as the inner exception; the loop stops at the
                    // first failing row, so no partial list is returned.
                    throw new Exception($"Não foi possível processar funcionário matrícula  ", ex);
                }
            }

            // Empty when ObterDadosDesligamento returns no rows.
            return lista;
        }
    }
}
