/*
 * Validates the dependent's inclusion date. It records a critica when the date is missing or later
 * than today, and each critica carries the menu path to the screen that holds the start date. The
 * row is then forwarded to the base node.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.Dependente
{
    public class DataInclusaoDependenteNode : CriticaNode<DependenteDominio>
    {
        public DataInclusaoDependenteNode(IList<CamposCritica> criticas) : base("Dependente", criticas) { }

        public override void Processar(DependenteDominio item, int linha)
        {
            // MinValue counts as empty and triggers only this message, because its date can never
            // exceed today.
            if (item.DataInclusaoDependente == DateTime.MinValue)
            {
                string msgErro = $"O campo \"Data inclusão do dependente\" é obrigatório. {CriticasUtils.ObtemStringDadosServidorCriticaDependente(item)}";
                base.AdicionaCritica(msgErro, $"Módulos>Cadastro>Cadastro de Pessoa>Pessoas>Registro de Dependente> Dependente> Data do Início", true);
            }
            // Time of day is dropped on both sides, so only a calendar date after today is
            // flagged; today itself passes.
            if (item.DataInclusaoDependente.Date > DateTime.Now.Date)
            {
                string msgErro3 = $"O campo \"Data inclusão do dependente\" deve ter uma data menor ou igual a data atual. {CriticasUtils.ObtemStringDadosServidorCriticaDependente(item)}";
                base.AdicionaCritica(msgErro3, $"Módulos>Cadastro>Cadastro de Pessoa>Pessoas>Registro de Dependente> Dependente> Data do Início", true);
            }
            base.Processar(item, linha);
        }
    }
}
