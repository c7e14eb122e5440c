/*
 * Contract for infoDeslig. It has three DateTime members, several indicator and number strings,
 * the lists consigFGTS and observacoes, the decimal fields percAliment and vrAlim, an sbyte
 * pensAlim, and nested quarentena, sucessaoVinc, transfTit and verbasResc groups.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2299
{

    public interface IeSocialEvtDesligInfoDeslig
    {
        List<eSocialEvtDesligInfoDesligConsigFGTS> consigFGTS { get; set; }
        DateTime dtDeslig { get; set; }
        /// <summary>
        /// Like dtDeslig and dtAvPrv, this is a DateTime that cannot be null, so an unset value
        /// reads as DateTime.MinValue.
        /// </summary>
        DateTime dtProjFimAPI { get; set; }
        string indPagtoAPI { get; set; }
        string mtvDeslig { get; set; }
        string nrProcTrab { get; set; }
        List<eSocialEvtDesligInfoDesligObservacoes> observacoes { get; set; }
        sbyte pensAlim { get; set; }
        /// <summary>
        /// decimal keeps percAliment and vrAlim exact in base ten, so a value such as 0.1 is stored
        /// without binary rounding.
        /// </summary>
        decimal percAliment { get; set; }
        eSocialEvtDesligInfoDesligQuarentena quarentena { get; set; }
        eSocialEvtDesligInfoDesligSucessaoVinc sucessaoVinc { get; set; }
        eSocialEvtDesligInfoDesligTransfTit transfTit { get; set; }
        eSocialEvtDesligInfoDesligVerbasResc verbasResc { get; set; }
        decimal vrAlim { get; set; }

        DateTime dtAvPrv { get; set; }
    }
}
