/*
 * Validates the dependent's birth date. An empty value (DateTime.MinValue) and a date after today
 * each add a critica with servidor data from the helper, and the row is then handed to the base
 * node.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.Dependente
{
    public class DataNascimentoNode : CriticaNode<DependenteDominio>
    {
        public DataNascimentoNode(IList<CamposCritica> criticas) : base("Dependente", criticas) { }

        public override void Processar(DependenteDominio item, int linha)
        {
            // The message mentions an active servidor, but this condition does not read any
            // situação field, so it applies to every row.
            if (item.DataNascimento == DateTime.MinValue)
            {
                string msgErro = $"Campo \"Data Nascimento do dependente\" está em branco porém é requerido quando a situação do servidor é \"Ativo\". {CriticasUtils.ObtemStringDadosServidorCriticaDependente(item)} ";
                base.AdicionaCritica(msgErro,"",true);
            }
            // A date equal to today passes and one day later is flagged. An empty date never meets
            // this condition, so it gets only the previous message.
            if (item.DataNascimento.Date > DateTime.Now.Date)
            {
                string msgErro3 = $"Campo \"Data Nascimento do dependente\" deve ter uma data menor ou igual a data atual. {CriticasUtils.ObtemStringDadosServidorCriticaDependente(item)}";
                base.AdicionaCritica(msgErro3,"",true);
            }
            base.Processar(item, linha);
        }
    }
}
