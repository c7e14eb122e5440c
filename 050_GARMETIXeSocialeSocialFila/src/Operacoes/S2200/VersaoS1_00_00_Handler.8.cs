/*
 * Maps a dynamic source record into an eSocialEvtAdmissaoVinculo. Scalar fields are read directly
 * from eventoProcessar.trabalhador, and each nested group is built by a sibling PreencherVinculo
 * method of this partial handler.
 */
using System;
using GARMETIX.eSocial.Utils;
using NLog;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200;
namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2200
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        private eSocialEvtAdmissaoVinculo PreencherVinculo(dynamic eventoProcessar)
        {
            eSocialEvtAdmissaoVinculo _retObjeto = new eSocialEvtAdmissaoVinculo();

            #region <matricula>
            // Trim removes surrounding whitespace before the value is stored. A null
            // cdMatriculaESocial makes this dynamic call throw at runtime.
            string matricula = eventoProcessar.trabalhador.cdMatriculaESocial.Trim();
            _retObjeto.matricula = matricula;
            #endregion

            #region <tpRegTrab>
            // Only the first character is kept, so an empty tpRegTrab throws
            // IndexOutOfRangeException. EventoUtils maps the character to an enum, which is stored
            // as its int value.
            char tpRegTrab = ((string)eventoProcessar.trabalhador.tpRegTrab)[0];
            _retObjeto.tpRegTrab = ((int)EventoUtils.RetornaTipoRegimeTrabalho(tpRegTrab));
            #endregion

            #region <tpRegPrev>
            // Follows the same first-character rule and empty-string failure as tpRegTrab.
            char tpRegPrev = ((string)eventoProcessar.trabalhador.tpRegPrev)[0];
            _retObjeto.tpRegPrev = ((int)EventoUtils.RetornaTipoRegimePrevidenciario(tpRegPrev));
            #endregion

            #region <cadIni>    
            _retObjeto.cadIni = eventoProcessar.trabalhador.cadIni;
            #endregion

            #region <infoRegimeTrab>
            // Each group helper receives the whole eventoProcessar, not only trabalhador, so it
            // can read any part of the record.
            _retObjeto.infoRegimeTrab = this.PreencherVinculo_infoRegimeTrab(eventoProcessar);
            #endregion

            #region <infoContrato>
            _retObjeto.infoContrato = this.PreencherVinculo_infoContrato(eventoProcessar);
            #endregion

            #region <sucessaoVinc>
            _retObjeto.sucessaoVinc = this.PreencherVinculo_sucessaoVinc(eventoProcessar);
            #endregion

            #region <transfDom>
            _retObjeto.transfDom = this.PreencherVinculo_transfDom(eventoProcessar);
            #endregion

            #region <afastamento>
            _retObjeto.afastamento = this.PreencherVinculo_afastamento(eventoProcessar);
            #endregion

            #region <desligamento>
            _retObjeto.desligamento = this.PreencherVinculo_desligamento(eventoProcessar);
            #endregion

            #region <cessao>
            _retObjeto.cessao = this.PreencherVinculoCessao(eventoProcessar);
            #endregion

            return _retObjeto;
        }

    }
}
