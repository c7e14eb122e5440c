/*
 * Maps candidate-registration records to the layout's inscritos rows, one row per item, converted
 * only as the result is enumerated.
 */
using Torravo.GP.PrestacaoContas.PR.Dominio.Inscritos;
using Torravo.GP.PrestacaoContas.PR.Layout;
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.Utils;

namespace Torravo.GP.PrestacaoContas.PR.Conversor.Inscritos
{
    public class ConversorInscritos : IConversor<InscritosDominio, Layout.Inscritos>
    {
        public IEnumerable<Layout.Inscritos> Converter(IEnumerable<InscritosDominio> lstDominio)
        {
            foreach (var dominio in lstDominio)
                yield return ConverterInscrito(dominio);
        }

        /// <summary>
        /// The four yes/no flags accept only an exact uppercase "S" as yes. A lowercase "s", "N",
        /// an empty string or null all become "N".
        /// </summary>
        public static Layout.Inscritos ConverterInscrito(InscritosDominio item)
        {
            // The edital number and year are both taken from the single CodigoNumeroAno value
            // through the Formatar helpers. TipoSelecao is written as its integer value.
            return new Layout.Inscritos
            {
                nroEdital = Formatar.BuscarNroEditalConcursoPublico(item.CodigoNumeroAno),
                anoEdital = Formatar.BuscarAnoEditalConcursoPublico(item.CodigoNumeroAno),
                tipoSelecao = (int)item.TipoSelecao,
                codigoOpcaoCargoOferecido = item.CodigoOpcaoCargoOferecido,
                CPFInscritro = item.CPFInscrito,
                nomeInscrito = item.NomeInscrito,
                portadorDeficiencia = item.EhPortadorDeficiencia == "S" ? "S" : "N",
                afroDescedente = item.EhAfrodescedente == "S" ? "S" : "N",
                indio = item.EhIndio == "S" ? "S" : "N",
                cargoSemInscritos = item.CargoNaoPossuiInscritos == "S" ? "S" : "N",
                codigoEntidadeOrigem = item.CodigoEntidadeOrigem
            };
        }
    }
}
