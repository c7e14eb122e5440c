/*
 * Accepts a server record only when its schooling value is found by Enums.ValorExisteNoEnum in
 * Enums.EscolaridadePE; otherwise it adds a critique that quotes the rejected value, and then it
 * calls base.Processar.
 */
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils;
using Torravo.GP.PrestacaoContas.Utils.Critica;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.Servidor
{
    public class EscolaridadeNode : CriticaNode<ServidorDominio>
    {
        public EscolaridadeNode(IList<CamposCritica> criticas) : base(nameof(Servidor), criticas)
        {}

        public override void Processar(ServidorDominio item, int linha)
        {
            if (!Enums.ValorExisteNoEnum(item.Escolaridade, typeof(Enums.EscolaridadePE), true))
            {
                var erro = $"Foi informado {item.Escolaridade} para o campo \"Escolaridade\" este é um  valor inválido, verifique vínculo entre a Tabela De-Para com SAGRES. {CriticasUtils.ObtemStringDadosCriticaServidor(item)}";

                // The second argument names the SAGRES De-Para schooling screen, the same path the
                // message tells the user to check.
                AdicionaCritica(erro, "SAGRES>De-Para>Escolaridade", true);
            }

            base.Processar(item, linha);
        }
    }
}
