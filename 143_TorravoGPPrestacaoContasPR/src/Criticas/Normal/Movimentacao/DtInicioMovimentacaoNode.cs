/*
 * Checks the lower bound of DtInicioMovimentacao, with a bound that depends on the movement type.
 * Cessao and Recepcao are held to 01/01/1990. Every other type except
 * AlterarCargo_Emprego_FuncaoIndividual and Falecimento is held to 01/01/2010, and those two types
 * are not checked. Messages identify the employee by matricula/contrato instead of the line
 * number.
 */
using Torravo.GP.PrestacaoContas.PR.Dominio.Movimentacao;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System;
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.Utils;
using static Torravo.GP.PrestacaoContas.PR.Dominio.ENUMSHistFunc;

namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Movimentacao
{
   public  class DtInicioMovimentacaoNode : CriticaNode<MovimentacaoDominio>
    {
       public DtInicioMovimentacaoNode(IList<CamposCritica> criticas)
           : base("Movimentacao", criticas) { }

       public override void Processar(MovimentacaoDominio item, int linha)
       {
           // True for every type except AlterarCargo_Emprego_FuncaoIndividual and Falecimento. It
           // only matters in the else branch, because Cessao and Recepcao are neither of these.
           bool eDiferenteDeMovversao = !(item.IdTipoMovimentacaoFuncional == TipoMovimentacao.AlterarCargo_Emprego_FuncaoIndividual) 
               && !(item.IdTipoMovimentacaoFuncional == TipoMovimentacao.Falecimento);
           if (item.IdTipoMovimentacaoFuncional == Dominio.ENUMSHistFunc.TipoMovimentacao.Cessao || item.IdTipoMovimentacaoFuncional == Dominio.ENUMSHistFunc.TipoMovimentacao.Recepcao)
           {
               if (Data.PrimeiraDataEhMaior(new DateTime(1990, 1, 1), item.DtInicioMovimentacao))
               {
                   string nomeCritica = string.Format(
                       "{0} O campo \"Data de Produção de efeitos da movimentação\"" + item.IdTipoMovimentacaoFuncional.ToString() +" do Funcionário \"" + item.NmServidor + "\" deve ser superior a 01/01/1990.",
                    (item.cdMatricula.ToString() + "/" + item.sqContrato.ToString()));
                   base.AdicionaCritica(nomeCritica);
               }
           }
           else
           {
               // A critique is added when Data.PrimeiraDataEhMaior(01/01/2010, start date) is
               // true. Cessao and Recepcao never reach this bound, so a 1995 start date is judged
               // only against 1990.
               if (eDiferenteDeMovversao && (Data.PrimeiraDataEhMaior(new DateTime(2010, 1, 1), item.DtInicioMovimentacao)))
               {
                   string nomeCritica = string.Format(
                       "{0} O campo \"Data de Produção de efeitos da movimentação\"" + item.IdTipoMovimentacaoFuncional.ToString() + " do Funcionário \"" + item.NmServidor + "\" deve ser superior a 01/01/2010.",
                    (item.cdMatricula.ToString() + "/" + item.sqContrato.ToString()));
                   base.AdicionaCritica(nomeCritica);
                   return;
               }
           }

       }
    }
}
