/*
 * Checks the CPF of a Histórico Funcional record as one link of a validation chain: a value
 * rejected by ValidaCPF.IsCpf adds a critique, and the record then passes on through
 * base.Processar.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.HistoricoFuncional
{
    public class CPFServidorNode : CriticaNode<HistoricoFuncionalDominio>
    {
        public CPFServidorNode(IList<CamposCritica> criticas)
            : base("Histórico Funcional", criticas)
        {
        }

        public override void Processar(HistoricoFuncionalDominio item, int linha)
        {
            if (!ValidaCPF.IsCpf(item.CPFServidor))
            {
                // The message identifies the record by its Matricula alone, not by a CriticasUtils
                // summary as the other Histórico Funcional nodes do.
                string descricao = string.Format("O campo \"CPF do Servidor\" não possui um CPF válido. {0}", item.Matricula);
                base.AdicionaCritica(descricao, "Informe um CPF válido", true);
            }
            base.Processar(item, linha);
        }
    }
}
