/*
 * Builds the dynamic content of the S-2299 termination event for one employee contract, one object
 * per record returned by ObterDadosDesligamento. It first stores the rectification indicator and a
 * calculation type in instance fields. It then resolves the termination competence month. Each
 * record becomes an ExpandoCustom tree with ideEvento, ideEmpregador, ideVinculo and infoDeslig.
 * The termination pay groups in that tree are filled from the competence only when a date could be
 * resolved.
 */
namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    #region Namespaces

    using GARMETIX.eSocial.GP.DAL;
    using GARMETIX.eSocial.Layouts.Chaves.GP;
    using GARMETIX.eSocial.Utils;
    using GARMETIX.GP.Utils;
    using System;
    using System.Collections.Generic;

    #endregion Namespaces

    public partial class DAOS2299 : DAOEventosNaoPeriodicosGP
    {
        /// <summary>
        /// S-2299
        /// Gera um objeto dinâmico contendo todos os dados do funcionário
        /// para o evento S-2299
        /// </summary>
        /// <returns>Objeto dinâmioco com todo o conteúdo do S-2299</returns>
        public virtual List<dynamic> ObterDadosEvento(ChaveFuncionario chave, int indRetif)
        {
            // Both fields are assigned before any lookup runs, so the helpers called below see the
            // current indicator and calculation type.
            _indRetif = indRetif;
            DateTime competencia = DateTime.MinValue;
            // Calculation type follows the indicator: indRetif 1 gives _tpCalculo 1, and any other
            // value, such as 2, gives _tpCalculo 2.
            if (_indRetif == 1)
            {
                _tpCalculo = 1;
            }
            else
            {
                _tpCalculo = 2;
            }
            var dao = new DAOFichaFinanceira(Conexoes);
            //Nos casos de rescisão onde a competência é o único mês do período do evento, buscamos a competência pela FichaFinanceira, caso não encontre, buscamos
            //pela data de rescisão do funcionário.
            //Regra para buscar a competência da rescisão
            competencia = dao.ObtemCompetenciaDaRescisao(chave.CdEmpresa, chave.CdMatricula, chave.SqContrato);
            // The competence from the financial record is kept separately in competencia, even
            // when it is DateTime.MinValue, because the verbas helpers receive both it and the
            // resolved competenciaApuracao.
            DateTime competenciaApuracao = competencia;
            // DateTime.MinValue means the financial record had no termination competence, so the
            // employee's termination date is used instead.
            if (competenciaApuracao == DateTime.MinValue)
            {
                competenciaApuracao = ObterDataRescisaoFuncionarioSemFichaRescisao(chave, dao, competenciaApuracao);
            }

            #region Recuperar os campos do evento S-2299

            var lst = new List<dynamic>();
            var listaEvento = ObterDadosDesligamento(chave);

            // Any failure inside the loop is rethrown with the matrícula, so one bad record aborts
            // the whole call and no partial list is returned. If there are no records, the method
            // returns an empty list.
            foreach (var evento in listaEvento)
            {
                try
                {
                    dynamic conteudo = new ExpandoCustom();
                    conteudo.Id = ObterIdEvento(chave.CdEmpresa);
                    conteudo.cdEmpresa = chave.CdEmpresa;
                    conteudo.ideEvento = ObterIdeEvento(chave.CdEmpresa);
                    conteudo.ideEvento.indRetif = _indRetif;

                    // Only a rectification (indRetif 2) gets nrRecibo. Original submissions leave
                    // the field unset.
                    if (_indRetif == 2)
                    {
                        conteudo.ideEvento.nrRecibo = "00000000000000000000";
                    }
                    conteudo.ideEmpregador = ObterIdeEmpregador(chave.CdEmpresa);
                    conteudo.ideVinculo = new ExpandoCustom();
                    conteudo.ideVinculo.cdEmpresa = evento.cdEmpresa;
                    conteudo.ideVinculo.cpfTrab = evento.cpfTrab;
                    conteudo.ideVinculo.cdMatriculaESocial = evento.cdMatriculaESocial;
                    conteudo.ideVinculo.cdMatricula = evento.cdMatricula;
                    conteudo.ideVinculo.sqContrato = evento.sqContrato;
                    conteudo.ideVinculo.tpRegTrab = evento.tpRegTrab;

                    conteudo.infoDeslig = new ExpandoCustom();
                    conteudo.infoDeslig.mtvDeslig = evento.mtvDeslig;
                    conteudo.infoDeslig.dtDeslig = evento.dtDeslig;
                    conteudo.infoDeslig.indPagtoAPI = evento.indPagtoAPI;
                    conteudo.infoDeslig.dtProjFimAPI = evento.dtProjFimAPI;

                    // The percentage is converted once here and reused by both pension fields
                    // below.
                    decimal percAliment = ObterPercAliment(evento.percAliment);

                    //No caso de servidor com regime do Estatuário, não será preenchido os campos "PensAlim" nem "PercAliment".
                    if (GARMETIX.eSocial.Utils.EventoUtils.RetornaTipoRegimeTrabalho(((string)conteudo.ideVinculo.tpRegTrab)[0]) == 1)
                    {
                        // pensAlim can only become 0 or 1 here. For example, percAliment 30 gives
                        // pensAlim 1 and percAliment 30, while percAliment 0 gives pensAlim 0 and
                        // percAliment 0.
                        if (percAliment > 0)
                        {
                            conteudo.infoDeslig.pensAlim = 1;
                        }
                        else
                        {
                            conteudo.infoDeslig.pensAlim = 0;
                        }

                        if (conteudo.infoDeslig.pensAlim == 1 || conteudo.infoDeslig.pensAlim == 3)
                        {
                            conteudo.infoDeslig.percAliment = percAliment;
                        }
                        else
                        {
                            conteudo.infoDeslig.percAliment = 0;
                        }
                        conteudo.infoDeslig.vrAlim = null;
                    }

                    conteudo.infoDeslig.nrDiasAvisoPrevio = evento.nrDiasAvisoPrevio;
                    conteudo.infoDeslig.NrDiasAdicionaisAvisoPrevio = evento.NrDiasAdicionaisAvisoPrevio;
                    conteudo.infoDeslig.nrProcTrab = evento.nrProcTrab;
                    conteudo.infoDeslig.indCumprTrab = evento.indCumprTrab;

                    var observacoes = new List<dynamic>();
                    conteudo.infoDeslig.observacoes = new ExpandoCustom();
                    // A null or whitespace-only observation sets observacoes to null. Otherwise
                    // observacoes becomes a single-item list holding the raw observation object.
                    if (evento.observacao != null && evento.observacao.ToString().Trim() != "")
                    {
                        observacoes.Add(evento.observacao);
                        conteudo.infoDeslig.observacoes = observacoes;
                    }
                    else
                    {
                        conteudo.infoDeslig.observacoes = null;
                    }

                    conteudo.infoDeslig.sucessaoVinc = new ExpandoCustom();
                    conteudo.infoDeslig.sucessaoVinc.cnpjSucessora = null;
                    conteudo.infoDeslig.transfTit = new ExpandoCustom();
                    conteudo.infoDeslig.transfTit.cpfSubstituto = null;
                    conteudo.infoDeslig.transfTit.dtNascto = null;

                    // The check receives the partly built conteudo, so it must run after
                    // infoDeslig has been populated above.
                    if (DeveGerarGrupoVerbasResc(conteudo))
                    {
                        conteudo.infoDeslig.verbasResc = new ExpandoCustom();
                        conteudo.infoDeslig.verbasResc.dmDev = new ExpandoCustom();
                        var listaDmDev = new List<dynamic>();
                        dynamic dmDev = new ExpandoCustom();
                        dmDev.ideDmDev = evento.ideDmDev;
                        dmDev.infoPerApur = new ExpandoCustom();
                        dmDev.infoPerApur.ideEstabLot = new ExpandoCustom();

                        var listaEstabLot = new List<dynamic>();
                        dynamic ideEstabLot = new ExpandoCustom();
                        // The key is cast to ChaveEventoBase to read the establishment
                        // registration. codLotacao is given the same NrInsc value as nrInsc.
                        ideEstabLot.tpInsc = ((GARMETIX.eSocial.Layouts.Chaves.ChaveEventoBase)(chave)).TpInsc;
                        ideEstabLot.nrInsc = ((GARMETIX.eSocial.Layouts.Chaves.ChaveEventoBase)(chave)).NrInsc;
                        ideEstabLot.codLotacao = ((GARMETIX.eSocial.Layouts.Chaves.ChaveEventoBase)(chave)).NrInsc;
                        ideEstabLot.detVerbas = new ExpandoCustom();
                        ideEstabLot.infoSaudeColet = new ExpandoCustom();
                        // Without a resolved competence, detVerbas and infoSaudeColet stay as
                        // empty ExpandoCustom objects.
                        if (competenciaApuracao > DateTime.MinValue)
                        {
                            ideEstabLot.detVerbas = ObterDetalhesVerbas(chave, competenciaApuracao, competencia);
                            ideEstabLot.infoSaudeColet = ObterinfoSaudeColet(chave, competenciaApuracao, competencia);
                        }
                        // grauExp comes straight from the termination record, with no competence
                        // lookup, so it is filled even when no date was resolved.
                        ideEstabLot.infoAgNocivo = new ExpandoCustom();
                        ideEstabLot.infoAgNocivo.grauExp = evento.grauExp;
                        ideEstabLot.infoSimples = new ExpandoCustom();
                        ideEstabLot.infoSimples.indSimples = null;
                        listaEstabLot.Add(ideEstabLot);
                        dmDev.infoPerApur.ideEstabLot = listaEstabLot;

                        // infoPerAnt ends up null; the empty object assigned first is immediately
                        // replaced.
                        dmDev.infoPerAnt = new ExpandoCustom();
                        dmDev.infoPerAnt = null;
                        dmDev.infoTrabInterm = new ExpandoCustom();
                        dmDev.infoTrabInterm.codConv = null;
                        listaDmDev.Add(dmDev);
                        conteudo.infoDeslig.verbasResc.dmDev = listaDmDev;

                        // procJudTrab is left unset when no competence was resolved, instead of
                        // being given an empty object.
                        if (competenciaApuracao > DateTime.MinValue)
                        {
                            conteudo.infoDeslig.verbasResc.procJudTrab = ObterProcessoJudTrab(chave, competenciaApuracao, competencia);
                        }

                        // infoMV stays an empty object unless a competence exists. In that case it
                        // is replaced by the multiple-employment lookup.
                        conteudo.infoDeslig.verbasResc.infoMV = new ExpandoCustom();

                        if (competenciaApuracao > DateTime.MinValue)
                        {
                            conteudo.infoDeslig.verbasResc.infoMV = ObterDadosMultiplosVinculos(chave, competenciaApuracao, competencia);
                        }
                        // procCS follows the same rule as procJudTrab and is absent when no
                        // competence date was resolved.
                        if (competenciaApuracao > DateTime.MinValue)
                        {
                            conteudo.infoDeslig.verbasResc.procCS = ObterProcessoContribuicaoSocial(chave, competenciaApuracao, competencia);
                        }
                    }

                    conteudo.infoDeslig.quarentena = new ExpandoCustom();
                    conteudo.infoDeslig.quarentena.dtFimQuar = null;
                    conteudo.infoDeslig.consigFGTS = new ExpandoCustom();
                    // consigFGTS ends up null, like quarentena.dtFimQuar above; the empty object
                    // assigned first is overwritten.
                    conteudo.infoDeslig.consigFGTS = null;
                    lst.Add(conteudo);
                }
                catch (Exception ex)
                {
                    // The inner exception is kept as InnerException, and the message adds the
                    // employee's matrícula.
                    throw new Exception(string.Format("Não foi possível processar funcionário matrícula {0} ", chave.CdMatricula), ex);
                }
            }

            #endregion Recuperar os campos do evento S-2299

            // The list holds one content object per termination record, in the order
            // ObterDadosDesligamento returned them.
            return lst;
        }
    }
}
