using GARMETIX.eSocial.eSocialFila;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2299;
using System;

/// <summary>
/// Layout de desligamento S-2299 v1.0.0 utilizado no eSocial.
/// </summary>
namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2299
{
    /// <summary>
    /// Implementação concreta para layout S-2299 v1.0.0 de desligamento.
    /// </summary>
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        /// <summary>
        /// Preenche informações de desligamento.
        /// </summary>
        /// <param name="eventoProcessar"></param>
        /// <returns>Objeto de informações de desligamento completo preenchido.</returns>
        private eSocialEvtDesligInfoDeslig PreencherInfoDesligamento(dynamic eventoProcessar)
        {
            var infoDeslig = new eSocialEvtDesligInfoDeslig();
            // Replaces the empty object created on the line above, so every later step writes into
            // the returned object. sucessaoVinc and transfTit are assigned below without being
            // created here, so they must already exist on it.
            infoDeslig = PreenchereSocialDesligamento(eventoProcessar);

            #region Observações
            if (eventoProcessar?.infoDeslig?.observacoes != null)
                infoDeslig.observacoes = PreencherObservacoes(eventoProcessar, infoDeslig);
            #endregion Observações

            #region Informações de sucessão
            //Se registro de sucessão para este vínculo, preenche.
            if (eventoProcessar?.infoDeslig?.SucessaoVinc?.CNPJSucessora != null)
            {
                // Type 1 is always set here, matching the 14-digit padding on the next line.
                infoDeslig.sucessaoVinc.tpInscSuc = 1;
                // Trims surrounding spaces, then left-pads with zeros to the fixed 14-digit
                // registration width; for example " 1234567000189" becomes "01234567000189". A
                // value already 14 or more characters long is left as it is, never truncated.
                infoDeslig.sucessaoVinc.cnpjSucessora = eventoProcessar.infoDeslig.SucessaoVinc.CNPJSucessora.Trim().PadLeft(14, '0');
            }
            #endregion Informações de sucessão

            #region Informações de transferência de titularidade
            //Se registro de transferência de titularidade para este vínculo, preenche.
            if (eventoProcessar?.infoDeslig?.transfTit?.cpfSubstituto != null && eventoProcessar?.infoDeslig?.transfTit?.dtNascto != null)
            {
                infoDeslig.transfTit.cpfSubstituto = eventoProcessar.infoDeslig.transfTit?.cpfSubstituto;
                infoDeslig.transfTit.dtNascto = eventoProcessar.infoDeslig.transfTit?.dtNascto;
            }
            #endregion Informações de transferência de titularidade

            infoDeslig.verbasResc = PreencherVerbasResc(eventoProcessar);
            return infoDeslig;

        }
    }
}
