/*
 * Converts vínculo correction records, each holding old, new and exclusion versions of the same
 * key fields, into layout records. CPFs are left-padded with zeros to 11 characters and cargo
 * codes to 6. Nullable admission dates become yyyy-MM-dd text or null. Matrícula and tipo de
 * vínculo are copied unchanged.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.PE.Layout;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Conversor
{
    public class ConversorVinculoCorrecao : IConversor<VinculoCorrecaoDominio, VinculoCorrecaoLayout>
    {
        public IEnumerable<VinculoCorrecaoLayout> Converter(IEnumerable<VinculoCorrecaoDominio> lstDominio)
        {
            // Output order and count match the input one to one; no record is skipped or merged.
            var lstLayout = new List<VinculoCorrecaoLayout>();
            foreach (var item in lstDominio)
                lstLayout.Add(ConverterVinculoCorrecao(item));
            return lstLayout;
        }

        public static VinculoCorrecaoLayout ConverterVinculoCorrecao(VinculoCorrecaoDominio item)
        {
            VinculoCorrecaoLayout layout = new VinculoCorrecaoLayout
            {
                CPFServidorAntigo = item.CPFServidorAntigo != null ? item.CPFServidorAntigo.PadLeft(11, '0') : null,
                MatriculaAntigo = item.MatriculaAntigo,
                CodigoCargoAntigo = item.CodigoCargoAntigo != null ? item.CodigoCargoAntigo.PadLeft(6, '0') : null,
                TipoVinculoAntigo = item.TipoVinculoAntigo,
                DataAdmissaoAntigo = item.DataAdmissaoAntigo?.ToString("yyyy-MM-dd"),
                CPFServidorNovo = item.CPFServidorNovo != null ? item.CPFServidorNovo.PadLeft(11, '0') : null,
                MatriculaNovo = item.MatriculaNovo,
                CodigoCargoNovo = item.CodigoCargoNovo != null ? item.CodigoCargoNovo.PadLeft(6, '0') : null,
                TipoVinculoNovo = item.TipoVinculoNovo,
                DataAdmissaoNovo = item.DataAdmissaoNovo?.ToString("yyyy-MM-dd"),
                CPFServidorExclusao = item.CPFServidorExclusao != null ? item.CPFServidorExclusao.PadLeft(11, '0') : null,
                MatriculaExclusao = item.MatriculaExclusao,
                CodigoCargoExclusao = item.CodigoCargoExclusao != null ? item.CodigoCargoExclusao.PadLeft(6, '0') : null,
                TipoVinculoExclusao = item.TipoVinculoExclusao,
                DataAdmissaoExclusao = item.DataAdmissaoExclusao?.ToString("yyyy-MM-dd")
            };
            return layout;
        }
    }
}
