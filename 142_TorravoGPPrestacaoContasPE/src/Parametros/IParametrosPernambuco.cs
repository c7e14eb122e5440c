/*
 * Exposes read-only settings for a generation run: connection string, UF, output directory,
 * reference date, files to generate, grouped companies, company and UJ codes, layout version, the
 * ConcatenaEmpresa flag and the TipoGeracaoPE mode.
 */
using System;
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PE.Dominio;

namespace Torravo.GP.PrestacaoContas.PE.Parametros
{
    public interface IParametrosPernambuco
    {
        string ConnectionString { get; }

        string UF { get; }

        string DiretorioDestino { get; }

        DateTime DataReferencia { get; }

        List<string> ArquivosGerar { get; }

        List<EmpresasAgrupadasDominio> EmpresasAgrupadas { get; }

        string CodigoEmpresa { get; }

        string VersaoLayout { get; }

        string CodigoUJ { get; }

        bool ConcatenaEmpresa { get; }

        Enums.TipoGeracaoPE TipoGeracao { get; }
    }
}
