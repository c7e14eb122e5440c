/*
 * Requires a matrícula on each dependent row. When cdMatricula is absent it records a critica with
 * servidor and matrícula data, then passes the row to the base node.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.Dependente
{
    public class MatriculaNode : CriticaNode<DependenteDominio>
    {
        public MatriculaNode(IList<CamposCritica> criticas) : base("Dependente", criticas) { }

        public override void Processar(DependenteDominio item, int linha)
        {
            // IsNullOrWhiteSpace treats null, empty and blank values such as "   " alike, so all
            // three are reported.
            if (string.IsNullOrWhiteSpace(item.cdMatricula))
            {
                string msgErro = $"O campo \"Matricula ou inscrição previdenciária\" é obrigatório. {CriticasUtils.ObtemStringDadosServidorCriticaDependenteMatricula(item)}";
                base.AdicionaCritica(msgErro,"",true);
            }
            base.Processar(item, linha);
        }
    }
}
