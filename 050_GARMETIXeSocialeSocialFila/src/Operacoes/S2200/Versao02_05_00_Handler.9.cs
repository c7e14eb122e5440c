/*
 * Maps a dynamic worker record into the employment-bond section of the 02_05_00 admission event.
 * It copies the trimmed registration number and turns the one-letter regime codes into numeric
 * layout values. Each nested group is then filled by a helper that gets the same record.
 */
using GARMETIX.eSocial.Layouts.ver02_05_00.S2200;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using System;
using System.Xml.Serialization;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2200
{
    /// <summary>
    /// implementação do handler para o layout 02_05_00. 
    /// </summary>
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        private eSocialEvtAdmissaoVinculo PreencherVinculo(dynamic eventoProcessar)
        {

            eSocialEvtAdmissaoVinculo vinculo = new eSocialEvtAdmissaoVinculo();

            // A null registration number fails at the Trim call instead of giving an empty value.
            string matricula = eventoProcessar.trabalhador.cdMatriculaESocial.Trim();

            vinculo.matricula = matricula;

            // Only the first character is read, so an empty code string throws before any
            // conversion.
            char tpRegTrab = ((string)eventoProcessar.trabalhador.tpRegTrab)[0];
            // The cast stores the underlying integer of the enum that the conversion returns.
            vinculo.tpRegTrab = (int)EventoUtils.RetornaTipoRegimeTrabalho(tpRegTrab);

            char tpRegPrev = ((string)eventoProcessar.trabalhador.tpRegPrev)[0];
            vinculo.tpRegPrev = (int)EventoUtils.RetornaTipoRegimePrevidenciario(tpRegPrev);

            // Copied as-is from the record, with no conversion or trimming.
            vinculo.cadIni = eventoProcessar.trabalhador.cadIni;

            vinculo.infoRegimeTrab = PreencherVinculo_infoRegimeTrab(eventoProcessar);
            vinculo.infoContrato = PreencherVinculo_infoContrato(eventoProcessar);
            vinculo.sucessaoVinc = PreencherVinculo_sucessaoVinc(eventoProcessar);
            vinculo.transfDom = PreencherVinculo_transfDom(eventoProcessar);
            vinculo.afastamento = PreencherVinculo_afastamento(eventoProcessar);
            vinculo.desligamento = PreencherVinculo_desligamento(eventoProcessar);

            return vinculo;
        }
    }
}
