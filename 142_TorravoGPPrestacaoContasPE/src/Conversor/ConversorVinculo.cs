/*
 * Maps vinculo domain records to their layout form one by one, in input order. It turns the tipo
 * de vínculo enum into its integer value and the admission date into yyyy-MM-dd text. It also
 * reduces blank origem-de-benefício fields to null.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.PE.Layout;
using System.Collections.Generic;
using Enums = Torravo.GP.PrestacaoContas.PE.Enums;

namespace Torravo.GP.PrestacaoContas.PE.Conversor
{
    public class ConversorVinculo : IConversor<VinculoDominio, VinculoLayout>
    {
        public IEnumerable<VinculoLayout> Converter(IEnumerable<VinculoDominio> lstDominio)
        {
            // The list is filled eagerly, so the input is enumerated exactly once, even if the
            // caller reads the result several times.
            var lstLayout = new List<VinculoLayout>();
            foreach (var item in lstDominio)
                lstLayout.Add(ConverterVinculo(item));
            return lstLayout;
        }

        /// <summary>
        /// Static and stateless, so other code can convert a single record without creating the
        /// converter.
        /// </summary>
        public static VinculoLayout ConverterVinculo(VinculoDominio item)
        {
            VinculoLayout layout = new VinculoLayout();
            layout.CPFServidor = item.CPFServidor;
            layout.Matricula = item.Matricula;
            layout.CodigoCargo = item.cdCargo;
            // The layout carries the numeric value behind the enum member, not its name.
            layout.TipoVinculo = (int)item.TipoVinculo;
            // Custom format with literal dashes: an admission on 1 March 2015 becomes
            // "2015-03-01".
            layout.DataAdmissao = item.DataAdmissao.ToString("yyyy-MM-dd");              
            if (item.TipoVinculo == Enums.TipoVinculoPE.PensionistaPrevidenciario)
            {
                // Empty or whitespace-only text such as "  " becomes null, so a blank origin field
                // is left unset rather than written as spaces.
                layout.OrigemBeneficioCPF = string.IsNullOrWhiteSpace(item.OrigemBeneficioCPF) ? null : item.OrigemBeneficioCPF;
                layout.OrigemBeneficioMatricula = string.IsNullOrWhiteSpace(item.OrigemBeneficioMatricula) ? null : item.OrigemBeneficioMatricula;
                layout.OrigemBeneficioNome = string.IsNullOrWhiteSpace(item.OrigemBeneficioNome) ? null : item.OrigemBeneficioNome;
            }
            else
            {
                layout.OrigemBeneficioCPF = string.IsNullOrWhiteSpace(item.OrigemBeneficioCPF) ? null : item.OrigemBeneficioCPF;
                layout.OrigemBeneficioMatricula = string.IsNullOrWhiteSpace(item.OrigemBeneficioMatricula) ? null : item.OrigemBeneficioMatricula;
                layout.OrigemBeneficioNome = string.IsNullOrWhiteSpace(item.OrigemBeneficioNome) ? null : item.OrigemBeneficioNome;
            }
            return layout;
        }
    }
}
