/*
 * Flags an inscrito whose CodigoNumeroAno is zero, naming the inscrito in the critique, before
 * passing the record on.
 */
using Torravo.GP.PrestacaoContas.PR.Dominio.Inscritos;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Inscritos
{
    public class CodigoNroAnoConcursoNode : CriticaNode<InscritosDominio>
    {
        public CodigoNroAnoConcursoNode(IList<CamposCritica> criticas)
            : base("Inscrito", criticas) { }

        public override void Processar(InscritosDominio item, int linha)
        {
            // Only exactly zero is caught; a negative value passes this node unflagged.
            if (item.CodigoNumeroAno == 0)
            {
                var erro = string.Format("Linha = {0} O campo \"Código Número e Ano \" informado para o inscrito \"" + item.NomeInscrito + "\" está inválido.", linha);
                base.AdicionaCritica(erro);
            }

            base.Processar(item, linha);
        }
    }
}
