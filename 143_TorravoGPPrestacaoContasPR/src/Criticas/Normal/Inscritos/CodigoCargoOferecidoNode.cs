/*
 * Adds a critique naming the inscrito when the Código do Cargo Oferecido is null or empty,
 * regardless of the cargo flag, then passes the record on through base.Processar.
 */
using Torravo.GP.PrestacaoContas.PR.Dominio.Inscritos;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Inscritos
{
    public class CodigoCargoOferecidoNode : CriticaNode<InscritosDominio>
    {
        public CodigoCargoOferecidoNode(IList<CamposCritica> criticas)
            : base("Inscritos", criticas) { }

        public override void Processar(InscritosDominio item, int linha)
        {
            if (string.IsNullOrEmpty(item.CodigoOpcaoCargoOferecido))
            {
                var erro = string.Format("Linha = {0} \"Código do Cargo Oferecido\" está em branco para o inscrito " + item.NomeInscrito, linha);
                base.AdicionaCritica(erro);
            }

            base.Processar(item, linha);
        }
    }
}
