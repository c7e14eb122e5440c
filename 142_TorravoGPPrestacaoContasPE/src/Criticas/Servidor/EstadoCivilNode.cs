/*
 * Rejects a Servidor record whose estado civil is not found by Enums.ValorExisteNoEnum in
 * Enums.TipoEstadoCivilPE. As the last link built by ServidorChainFactory, it runs after every
 * other field check.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.Servidor
{
    public class EstadoCivilNode : CriticaNode<ServidorDominio>
    {
        public EstadoCivilNode(IList<CamposCritica> criticas)
            : base("Servidor", criticas)
        {
        }

        public override void Processar(ServidorDominio item, int linha)
        {
            if (!Enums.ValorExisteNoEnum(item.EstadoCivil, typeof(Enums.TipoEstadoCivilPE), true))
            {
                // The raw value is echoed in the message, and the second AdicionaCritica argument
                // gives the De-Para mapping menu path as guidance.
                string descricao = string.Format("Foi informado {0} para o campo \"Estado Civil\". Este é um valor inválido, Verifique Vínculo entre as Tabelas De-Para com SAGRES. {1}"
                                               , item.EstadoCivil
                                               , CriticasUtils.ObtemStringDadosCriticaServidor(item));
                base.AdicionaCritica(descricao, "SAGRES>De-Para>Estado Civil", true);
            }

            base.Processar(item, linha);
        }
    }
}
