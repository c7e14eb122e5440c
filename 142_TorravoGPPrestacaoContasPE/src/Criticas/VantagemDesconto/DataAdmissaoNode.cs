/*
 * Checks an earnings or deduction record's admission date for an unset value and for a future day,
 * then calls base.Processar.
 */
using System;
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.VantagemDesconto
{
    public class DataAdmissaoNode : CriticaNode<VantagemDescontoDominio>
    {
        public DataAdmissaoNode(IList<CamposCritica> criticas) : base(nameof(VantagemDesconto), criticas)
        {}

        public override void Processar(VantagemDescontoDominio item, int linha)
        {
            // MinValue is the default of an unassigned DateTime, so it stands for an empty date.
            // This critique is added with the one-argument AdicionaCritica overload, not the
            // three-argument call used elsewhere.
            if (item.DataAdmissao == DateTime.MinValue)
            {
                var erro = $"O campo \"Data de Admissão\" está em branco porém é requerido quando a situação do servidor é \"Ativo\". {CriticasUtils.ObtemStringDadosCriticaVantagemDesconto(item)} ";
                AdicionaCritica(erro);
            }

            // Runs even after the first check, though MinValue is never in the future. Comparing
            // dates only means today at any hour passes, and tomorrow or later fails.
            if (item.DataAdmissao.Date > DateTime.Now.Date)
            {
                var erro = $"O campo \"Data de Admissão\" deve ter uma data menor ou igual a data atual. {CriticasUtils.ObtemStringDadosCriticaVantagemDesconto(item)}";
                AdicionaCritica(erro, "", true);
            }

            base.Processar(item, linha);
        }
    }
}
