/*
 * Builds the remuneration block from the dynamic event's worker data: pay unit, fixed salary and
 * variable-salary description, each set only when the source has a value.
 */
using GARMETIX.eSocial.eSocialFila.Operacoes.S2299;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.GP.AcessoDados;
using GARMETIX.GP.DAL;
using GARMETIX.GP.Utils;
using NLog;
using System;
using System.Dynamic;
using System.Xml.Serialization;
using Efd = GARMETIX.eSocial.Layouts.Comuns;
using S2200Model = GARMETIX.eSocial.Model;
using TmpModel = GARMETIX.eSocial.Model;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2306 {
  public partial class VersaoS1_00_00_Handler: HandlerLayoutNaoPeriodico {

    private GARMETIX.eSocial.Layouts.Comuns.TRemun PreencherRemuneracao(dynamic eventoProcessar) {
      GARMETIX.eSocial.Layouts.Comuns.TRemun remuneracao = new GARMETIX.eSocial.Layouts.Comuns.TRemun();

      if (eventoProcessar?.trabalhador?.undSalFixo != null) {
        // Only the first element of the converted unit is kept.
        remuneracao.undSalFixo = GPUtils.RetornaUnidadePagamento((string)eventoProcessar.trabalhador.undSalFixo)[0];
      }

      // Unit 7 forces the fixed salary to zero, ignoring any source value.
      if (remuneracao.undSalFixo == 7) {
        remuneracao.vrSalFx = 0;
      }
      else if (eventoProcessar?.trabalhador?.vrSalFx != null) {
        // Rounded to two decimals, so 1234.567 becomes 1234.57.
        remuneracao.vrSalFx = Math.Round(eventoProcessar.trabalhador.vrSalFx, 2);
      }

      // Blank or whitespace-only descriptions leave dscSalVar unset.
      if (!string.IsNullOrWhiteSpace(eventoProcessar.trabalhador.dscSalVar)) {
        remuneracao.dscSalVar = eventoProcessar.trabalhador.dscSalVar;
      }      

      return remuneracao;
    }

  }
}
