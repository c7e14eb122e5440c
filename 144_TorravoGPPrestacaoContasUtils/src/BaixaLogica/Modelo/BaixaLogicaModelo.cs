/*
 * Plain data classes for one logical write-off: a competence date for a layout type, a sent flag
 * and its list of data rows, with the layout given by id and name.
 */
using System;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.Utils.BaixaLogica.Modelo
{
    public class BaixaLogicaModelo
    {
        public int ID { get; set; }
        public TipoLayoutModelo FKTipoLayoutModelo { get; set; }
        public DateTime DataCompetencia { get; set; }
        public bool InEnviado { get; set; }
        public List<BaixaLogicaDadosModelo> BaixaLogicaDados { get; set; }
    }

    public class TipoLayoutModelo
    {
        public int ID { get; set; }
        public string nomeLayout { get; set; }
    }
}
