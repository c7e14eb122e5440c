using System;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2200;
using GARMETIX.GP.Utils;
using GP.Extensoes;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2200
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        /// <summary>
        /// The contract of layout 2.5: the position's code in the employer's tables (S-1030),
        /// category, career entry, salary and duration, from the worker's columns as the
        /// S-1.0 handler reads them.
        /// </summary>
        private TDadosContrato PreencherVinculo_infoContrato(dynamic eventoProcessar)
        {
            dynamic trabalhador = eventoProcessar.trabalhador;
            var infoContrato = new TDadosContrato();
            infoContrato.codCargo = Convert.ToString(trabalhador.codCarreira);
            infoContrato.codCateg = Convert.ToString(trabalhador.codCateg).PadLeft(3, '0');
            if (trabalhador.dtIngrCarr != null)
                infoContrato.dtIngrCarr = (DateTime)trabalhador.dtIngrCarr;

            infoContrato.remuneracao.undSalFixo = GPUtils.RetornaUnidadePagamento(Convert.ToString(trabalhador.undSalFixo) + " ")[0];
            if (trabalhador.vrSalFx != null)
                infoContrato.remuneracao.vrSalFx = ((decimal)trabalhador.vrSalFx).Truncar(2);
            if (!string.IsNullOrWhiteSpace(Convert.ToString(trabalhador.dscSalVar)))
                infoContrato.remuneracao.dscSalVar = Convert.ToString(trabalhador.dscSalVar).Trim();

            // 1 for a contract of indeterminate duration, 2 when it has an end date.
            bool temTermino = trabalhador.dtTerm != null && (DateTime)trabalhador.dtTerm != DateTime.MinValue;
            infoContrato.duracao.tpContr = (byte)(temTermino ? 2 : 1);
            if (temTermino)
                infoContrato.duracao.dtTerm = (DateTime)trabalhador.dtTerm;
            return infoContrato;
        }
    }
}
