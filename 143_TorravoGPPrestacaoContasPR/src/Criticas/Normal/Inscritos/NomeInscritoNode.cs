/*
 * Requires an inscrito name when the cargo flag is "N" and shortens any name over 80 characters,
 * writing the shorter value back into the record.
 */
using Torravo.GP.PrestacaoContas.PR.Dominio.Inscritos;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Inscritos
{
    public class NomeInscritoNode : CriticaNode<InscritosDominio>
    {
        public NomeInscritoNode(IList<CamposCritica> criticas)
            : base("Inscrito", criticas) { }

        public override void Processar(InscritosDominio item, int linha)
        {
            if (item.CargoNaoPossuiInscritos == "N" && string.IsNullOrEmpty(item.NomeInscrito))
            {
                var erro = string.Format("Linha = {0} O campo \"Nome do Inscrito\" é requerido quando existem inscritos para o cargo.", linha);
                base.AdicionaCritica(erro);
            }

            // The shortening changes the record itself, so later nodes and callers see it: a
            // 95-character name keeps only its first 80 characters.
            if (!string.IsNullOrEmpty(item.NomeInscrito) && item.NomeInscrito.Length > 80)
            {
                item.NomeInscrito = item.NomeInscrito.Substring(0, 80);
            }

            base.Processar(item, linha);
        }
    }
}
