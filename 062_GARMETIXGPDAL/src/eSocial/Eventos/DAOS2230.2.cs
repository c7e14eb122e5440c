/*
 * Builds one dynamic ExpandoCustom event tree per leave row that ObterDadosAfastamento returns for
 * a key, and collects the trees in a list. Each tree joins header blocks from the base-class
 * helpers (Id, ideEvento, ideEmpregador) with the row's contract and leave fields. The
 * retification flag comes from the shared _indRetif field, so it must be set before this method
 * runs. The infoAtestado and infoMandSind blocks are filled or set to null depending on the row's
 * leave motive code.
 */
using System.Collections.Generic;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.GP.Utils;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    /// <summary>
    /// Classe de acesso a dados do Evento S2230-AfastamentoTemporario
    /// </summary>
    public partial class DAOS2230 : DAOEventosNaoPeriodicosGP
    {
        #region Métodos
        /// <summary>
        /// Obtém a lista de Dados de Evento Afastamento
        /// </summary>
        /// <param name="chave"></param>
        /// <returns></returns>
        private List<object> ObterEventoAfastamento(ChaveS2230 chave)
        {
            // If the query yields no rows, the empty list is returned and no event is built.
            List<object> lista = new List<object>();

            foreach (var eventoTruncado in ObterDadosAfastamento(chave))
            {
                dynamic evento = new ExpandoCustom();
                // Id and ideEvento are computed from the company code alone, so every event in the
                // list gets them from the same inputs.
                evento.Id = ObterIdEvento((chave.CdEmpresa));
                evento.ideEvento = ObterIdeEvento(chave.CdEmpresa);
                // Copies the enum value of the class field _indRetif as an integer into the header
                // returned by ObterIdeEvento.
                evento.ideEvento.indRetif = (int)_indRetif;
                /*Em retificação, o número do recibo é enviado zerado*/
                if (_indRetif == IndicacaoRetificacao.Retificacao || _indRetif == IndicacaoRetificacao.RetificaRetorno)
                    evento.nrRecibo = "00000000000000000000";

                evento.ideEmpregador = ObterIdeEmpregador(chave.CdEmpresa);
                evento.ideVinculo = new ExpandoCustom();
                evento.ideVinculo.cdEmpresa = eventoTruncado.cdEmpresa;
                evento.ideVinculo.cpfTrab = eventoTruncado.cpfTrab;
                evento.ideVinculo.matricula = eventoTruncado.cdMatriculaESocial;
                evento.ideVinculo.cdMatricula = eventoTruncado.cdMatricula;

                evento.ideVinculo.sqContrato = eventoTruncado.sqContrato;
                evento.ideVinculo.codCateg = eventoTruncado.codCateg;

                evento.iniAfastamento = new ExpandoCustom();
                evento.iniAfastamento.dtIniAfast = eventoTruncado.dtIniAfast;
                evento.iniAfastamento.codMotAfast = eventoTruncado.codMotAfast;
                // Computed from the whole key rather than the current row, so every row gets a
                // value derived from the same key.
                evento.iniAfastamento.infoMesmoMtv = ObterInfoMesmoMtv(chave);
                evento.iniAfastamento.tpAcidTransito = eventoTruncado.tpAcidTransito;
                evento.iniAfastamento.observacao = eventoTruncado.observacao;

                evento.iniAfastamento.dtTermAfast = eventoTruncado.dtTermAfast;
                evento.nrDiasReincidenciaAfast = eventoTruncado.nrDiasReincidenciaAfast;
                evento.inConsideraCIDAfastamento = eventoTruncado.inConsideraCIDAfastamento;

                #region Informações de retificação
                // The infoRetif object is always created. Only its contents depend on the row.
                evento.iniAfastamento.infoRetif = new ExpandoCustom();

                // nrProc is added only when tpProc is positive, while tpProc itself is copied in
                // every case, zero included.
                if (eventoTruncado.tpProc > 0)
                {
                    evento.iniAfastamento.infoRetif.nrProc = eventoTruncado.nrProc;
                }
                evento.iniAfastamento.infoRetif.tpProc = eventoTruncado.tpProc;
                evento.codMotAfasteSocialAnt = eventoTruncado.codMotAfasteSocialAnt;
                #endregion

                #region infoAtestado - Sim (1-1)
                /* Atestado informado apenas para os motivos de afastamento 01 e 03 */
                List<object> listaInfoAtestado = new List<object>();
                dynamic infoAtestado = null;
                // Set to null first so the block stays absent unless the motive check below
                // matches.
                evento.iniAfastamento.infoAtestado = null;

                if (eventoTruncado.codMotAfast == 1 || eventoTruncado.codMotAfast == 3)
                {
                    // The single list entry has an empty emitente sub-object, and no row field is
                    // copied into it here.
                    infoAtestado = new ExpandoCustom();
                    infoAtestado.emitente = new ExpandoCustom();
                    listaInfoAtestado.Add(infoAtestado);
                    evento.iniAfastamento.infoAtestado = listaInfoAtestado;
                }
                #endregion

                #region infoCessao: informações sobre a Cessão para Administração Pública estrangeira - Anteriormente chamado infCessao
                evento.iniAfastamento.infoCessao = null;
                #endregion

                #region Preenche Tag: infoMandSind - Informações sobre exercício de Mandato Sindical
                // For any other code, infoMandSind is set explicitly to null, and the union fields
                // of the row are not copied.
                if (eventoTruncado.codMotAfast == 24)
                {
                    evento.iniAfastamento.infoMandSind = new ExpandoCustom();
                    evento.iniAfastamento.infoMandSind.infOnusRemun = eventoTruncado.infOnusRemun;
                    evento.iniAfastamento.infoMandSind.cnpjSind = eventoTruncado.cnpjSind;
                }
                else
                {
                    evento.iniAfastamento.infoMandSind = null;
                }
                #endregion


                // Exactly one event is added per row, in the order the query returns the rows.
                lista.Add(evento);
            }

            return lista;
        }
        #endregion
    }
}
