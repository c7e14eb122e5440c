/*
 * Requires a social-security link type whatever the server situation. A value of 0 is reported as
 * missing, with a pointer to the fund parametrization screen. Any value not defined in
 * TipoDeVinculo is reported in a separate message.
 */
using System;
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PR.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using Torravo.GP.PrestacaoContas.PR;
using static Torravo.GP.PrestacaoContas.PR.Dominio.ENUMSHistFunc;
using Torravo.GP.PrestacaoContas.PR.Dominio.Servidor;


namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Servidor
{
    public class IdTipoVinculoNode : CriticaNode<ServidorDominio>
    {
        public IdTipoVinculoNode(IList<CamposCritica> criticas)
            : base("Servidor", criticas)
        {
        }

        public override void Processar(ServidorDominio item, int linha)
        {
            if ((Int32)item.IdTipoVinculo == 0)
            {
                string erro = string.Format("Não foi informado valor para o campo \"Vínculo Previdenciário\". Verifique se a parametrização foi feita em \"Verbas e Formulas > Fundo de Previdência - Verba\" {0}", CriticasUtils.ObtemStringDadosCriticaServidor(item));
                AdicionaCritica(erro);
            }
            // This test also runs after the zero message, so an unset value gets this second
            // message too whenever TipoDeVinculo has no member equal to 0.
            if (Dominio.Enums.ValorExisteNoEnum(item.IdTipoVinculo, typeof(TipoDeVinculo)) == false)
            {
                string erro = string.Format("O valor informado para o campo \"Vínculo Previdenciário\" não existe na tabela Tipo de Vínculo. {0}", CriticasUtils.ObtemStringDadosCriticaServidor(item));
                AdicionaCritica(erro);
            }

            base.Processar(item, linha);

        }
    }
}
