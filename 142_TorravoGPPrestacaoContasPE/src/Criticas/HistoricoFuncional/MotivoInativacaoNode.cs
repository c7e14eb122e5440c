 /*
  * For items whose TipoAtoPessoal is EntradaAposentadoria, TransferenciaParaReservaRemunerada or
  * Reforma, requires MotivoInativacao to be a value of Enums.MotivoInativacaoPE. A failure adds a
  * critica with a SAGRES De-Para hint. Other act types skip the check, and every item is
  * forwarded.
  */
 using System.Collections.Generic;
 using Torravo.GP.PrestacaoContas.PE.Dominio;
 using Torravo.GP.PrestacaoContas.Utils.Critica;

 namespace Torravo.GP.PrestacaoContas.PE.Criticas.HistoricoFuncional
{
    public class MotivoInativacaoNode : CriticaNode<HistoricoFuncionalDominio>
    {
        public MotivoInativacaoNode(IList<CamposCritica> criticas) : base("Histórico Funcional", criticas)
        {
        }

        public override void Processar(HistoricoFuncionalDominio item, int linha)
        {
            if (item.TipoAtoPessoal == Enums.TipoAtoPessoalPE.EntradaAposentadoria || item.TipoAtoPessoal == Enums.TipoAtoPessoalPE.TransferenciaParaReservaRemunerada || item.TipoAtoPessoal == Enums.TipoAtoPessoalPE.Reforma)
            {
                // Presence is tested through enum membership, so a value that was filled in but
                // does not map to MotivoInativacaoPE is reported the same as one left out.
                if (!Enums.ValorExisteNoEnum(item.MotivoInativacao, typeof(Enums.MotivoInativacaoPE), false))
                {
                    var mensagem = string.Format("\"Motivo da Inativação\" é obrigatório quando o Tipo do Ato for \"Entrada por Aposentadoria\", \"Transferência para a Reserva Remunerada\" ou \"Reforma\". Verifique o vínculo entre a Tabela De-Para com SAGRES. {0}", CriticasUtils.ObtemStringDadosServidorCriticaHistoricoFuncional(item));
                    AdicionaCritica(mensagem, "SAGRES>De-Para>Ato de Pessoal");
                }
            }

            base.Processar(item, linha);
        }
    }
 }
