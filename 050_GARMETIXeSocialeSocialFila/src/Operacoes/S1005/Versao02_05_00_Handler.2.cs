/*
 * Converts a list of loosely typed input records into S1005 establishment-table events for layout
 * version 02.05.00, producing one event per record. Each event gets its identification blocks,
 * then the establishment data under the inclusion, alteration or exclusion branch chosen by the
 * requested operation. When PodeProcessar rejects the event and version pair, the whole batch is
 * handed to the base handler instead.
 */
using System.Collections.Generic;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1005;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1005
{
  public partial class Versao02_05_00_Handler : HandlerLayoutTabela
  {
    public override List<IEventoEsocial> Processar(List<object> eventosProcessar, EnumOperacaoEvento operacao, EnumEvento evento, EnumVersaoLayout versaoLayout){

      // Only this gate decides between building events here and delegating the entire list to the
      // base class.
      if (PodeProcessar(evento, versaoLayout))
      {
        List<IEventoEsocial> retorno = new List<IEventoEsocial>();
        // Items are dynamic, so members such as Id are resolved at runtime, and a record lacking
        // one throws when it is read.
        foreach (dynamic item in eventosProcessar)
        {
         global::GARMETIX.eSocial.Layouts.ver02_05_00.S1005.S1005 _S1005 = new global::GARMETIX.eSocial.Layouts.ver02_05_00.S1005.S1005();
          // A blank or whitespace Id leaves the new event's own Id value in place.
          if(!string.IsNullOrWhiteSpace(item.Id))
          {
            _S1005.evtTabEstab.Id = item.Id;
          }
          
          _S1005.evtTabEstab.ideEvento = PreencherIdeEvento(item, versaoLayout);
          _S1005.evtTabEstab.ideEmpregador = PreencherIdeEmpregador(item);
          /**Inclusão*/
          if(operacao == EnumOperacaoEvento.Inclusao)
          {
            // dadosEstab must be assigned before its children, because the following lines write
            // into the object it returns; reversing the order would let PreencherDadosEstab
            // overwrite them.
            _S1005.evtTabEstab.infoEstab.inclusao.ideEstab = PreencherIdeEstab(item);
            _S1005.evtTabEstab.infoEstab.inclusao.dadosEstab = PreencherDadosEstab(item);
            _S1005.evtTabEstab.infoEstab.inclusao.dadosEstab.aliqGilrat = PreencherDadosAliqGilrat(item);
            _S1005.evtTabEstab.infoEstab.inclusao.dadosEstab.aliqGilrat.procAdmJudFap = PreencherDadosProcAdmJudFap(item);
            _S1005.evtTabEstab.infoEstab.inclusao.dadosEstab.aliqGilrat.procAdmJudRat = PreencherDadosProcAdmJudRat(item);
            _S1005.evtTabEstab.infoEstab.inclusao.dadosEstab.infoCaepf = PreencherDadosInfoCaepf(item);
            _S1005.evtTabEstab.infoEstab.inclusao.dadosEstab.infoObra = PreencherDadosInfoObra(item);
            _S1005.evtTabEstab.infoEstab.inclusao.dadosEstab.infoTrab = PreencherDadosInfoTrab(item);
            _S1005.evtTabEstab.infoEstab.inclusao.dadosEstab.infoTrab.infoApr = PreencherDadosInfoApr(item);
            _S1005.evtTabEstab.infoEstab.inclusao.dadosEstab.infoTrab.infoApr.infoEntEduc = PreencherDadosInfoEntEduc(item);
            _S1005.evtTabEstab.infoEstab.inclusao.dadosEstab.infoTrab.infoPCD = PreencherDadosInfoPCD(item);
          }
          /**Alteração*/
          else if(operacao == EnumOperacaoEvento.Alteracao)
          {
            _S1005.evtTabEstab.infoEstab.alteracao.ideEstab = PreencherIdeEstab(item);
            _S1005.evtTabEstab.infoEstab.alteracao.dadosEstab = PreencherDadosEstab(item);
            _S1005.evtTabEstab.infoEstab.alteracao.dadosEstab.aliqGilrat = PreencherDadosAliqGilrat(item);
            _S1005.evtTabEstab.infoEstab.alteracao.dadosEstab.aliqGilrat.procAdmJudFap = PreencherDadosProcAdmJudFap(item);
            _S1005.evtTabEstab.infoEstab.alteracao.dadosEstab.aliqGilrat.procAdmJudRat = PreencherDadosProcAdmJudRat(item);
            _S1005.evtTabEstab.infoEstab.alteracao.dadosEstab.infoCaepf = PreencherDadosInfoCaepf(item);
            _S1005.evtTabEstab.infoEstab.alteracao.dadosEstab.infoObra = PreencherDadosInfoObra(item);
            _S1005.evtTabEstab.infoEstab.alteracao.dadosEstab.infoTrab = PreencherDadosInfoTrab(item);
            _S1005.evtTabEstab.infoEstab.alteracao.dadosEstab.infoTrab.infoApr = PreencherDadosInfoApr(item);
            _S1005.evtTabEstab.infoEstab.alteracao.dadosEstab.infoTrab.infoApr.infoEntEduc = PreencherDadosInfoEntEduc(item);
            _S1005.evtTabEstab.infoEstab.alteracao.dadosEstab.infoTrab.infoPCD = PreencherDadosInfoPCD(item);
          }
          /**Exclusão*/
          else if(operacao == EnumOperacaoEvento.Exclusao)
          {
            // Exclusion carries only the establishment key, with no dadosEstab.
            _S1005.evtTabEstab.infoEstab.exclusao.ideEstab = PreencherIdeEstab(item);
          }
          // For any other operation value, the event is still added, with only Id, ideEvento and
          // ideEmpregador set.
          retorno.Add(_S1005);          
        }
        // The result keeps input order, so three records give three events in the same sequence.
        return retorno;
      }      
      else
      {
        return base.Processar(eventosProcessar, operacao, evento, versaoLayout);
      }
    }
  }
}
