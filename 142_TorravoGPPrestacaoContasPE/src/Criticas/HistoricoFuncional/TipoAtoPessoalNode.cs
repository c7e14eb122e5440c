 /*
  * Checks on every item that TipoAtoPessoal is a value of Enums.TipoAtoPessoalPE. It adds a
  * critica with the SAGRES>De-Para>Ato de Pessoal hint when it is not, then forwards the item.
  */
 using System.Collections.Generic;
 using Torravo.GP.PrestacaoContas.PE.Dominio;
 using Torravo.GP.PrestacaoContas.Utils.Critica;

 namespace Torravo.GP.PrestacaoContas.PE.Criticas.HistoricoFuncional
{
    public class TipoAtoPessoalNode : CriticaNode<HistoricoFuncionalDominio>
    {
        public TipoAtoPessoalNode(IList<CamposCritica> criticas) : base("Histórico Funcional", criticas)
        {
        }

        public override void Processar(HistoricoFuncionalDominio item, int linha)
        {
            // Runs unconditionally, unlike the act-dependent nodes after it in the chain.
            if (!Enums.ValorExisteNoEnum(item.TipoAtoPessoal, typeof(Enums.TipoAtoPessoalPE), false))
            {
                var mensagem = string.Format("\"Campo Tipo de Ato de Pessoal\", inválido, verifique o vínculo entre a Tabela De-Para com SAGRES. {0}", CriticasUtils.ObtemStringDadosServidorCriticaHistoricoFuncional(item));
                AdicionaCritica(mensagem, "SAGRES>De-Para>Ato de Pessoal");
            }

            base.Processar(item, linha);
        }
    }
 }
