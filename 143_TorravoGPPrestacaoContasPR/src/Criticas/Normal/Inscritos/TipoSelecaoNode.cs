/*
 * Checks that an inscrito's TipoSelecao is a member of the TipoSelecao enum via
 * Enums.ValorExisteNoEnum, then calls base.Processar. It is the head node that
 * InscritosChainFactory builds.
 */
using Torravo.GP.PrestacaoContas.PR.Dominio;
using static Torravo.GP.PrestacaoContas.PR.Dominio.ENUMSAdmissao;
using Torravo.GP.PrestacaoContas.PR.Dominio.Inscritos;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Inscritos
{
    public class TipoSelecaoNode : CriticaNode<InscritosDominio>
    {
        public TipoSelecaoNode(IList<CamposCritica> criticas)
            : base("Inscritos", criticas) { }

        public override void Processar(InscritosDominio item, int linha)
        {
            if (!Enums.ValorExisteNoEnum(item.TipoSelecao, typeof(TipoSelecao), false))
            {
                // Concatenating the enum members writes their names, Concurso and TesteSeletivo,
                // into the critique, and the process is identified by CodigoNumeroAno.
                var erro = string.Format("Linha = {0} Valor do campo \"Tipo de Seleção\" informado para o processo " + item.CodigoNumeroAno + 
                                        " está inválido. Deve ser informado " + TipoSelecao.Concurso + 
                                        " ou " + TipoSelecao.TesteSeletivo + "", linha);
                base.AdicionaCritica(erro);
            }

            base.Processar(item, linha);
        }
    }
}
