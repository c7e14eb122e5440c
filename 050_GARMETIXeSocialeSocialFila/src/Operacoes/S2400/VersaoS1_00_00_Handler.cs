/*
 * Builds one S2400 event for layout version S-1.00.00 from each dynamic record in the list.
 * Processar first checks PodeProcessar and hands any other event or version to the base handler.
 * ExtratorException is rethrown unchanged, and any other exception is wrapped with the
 * registration and sequence of the record being processed.
 */
using GARMETIX.eSocial.eSocialFila.Critica;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2400;
using System.Collections.Generic;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2400
{
  public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
  {
    public override bool PodeProcessar(EnumEvento evento, EnumVersaoLayout versaoLayout)
    { return evento == EnumEvento.S2400 && versaoLayout == EnumVersaoLayout.v_S_01_00_00; }

    public override List<IEventoEsocial> Processar(List<object> eventosProcessar, EnumOperacaoEvento operacao, EnumEvento evento, EnumVersaoLayout versaoLayout)
    {
      // These are declared outside the try so the catch can name the failing record. They stay 0
      // if the failure comes before the first record is read.
      int MatriculaAtual = 0;
      int SequenciaAtual = 0;
      try
      {
        if (PodeProcessar(evento, versaoLayout))
        {
          List<IEventoEsocial> eventos = new List<IEventoEsocial>();
          foreach (dynamic dados in eventosProcessar)
          {
            // These are read before the event is built, so a failure while filling names this
            // record.
            MatriculaAtual = dados.beneficiario.cdMatricula;
            SequenciaAtual = dados.beneficiario.sqContrato;

            GARMETIX.eSocial.Layouts.v_S_01_00_00.S2400.S2400 evento2400 = new GARMETIX.eSocial.Layouts.v_S_01_00_00.S2400.S2400();
            evento2400.evtCdBenefIn.Id = PreencherId(dados);
            evento2400.evtCdBenefIn.ideEvento = PreencherIdeEvento(dados, versaoLayout);
            evento2400.evtCdBenefIn.ideEmpregador = PreencherIdeEmpregador(dados);
            // For any other operation, the beneficiary block is left unset and only the
            // identification blocks are sent.
            if (operacao == EnumOperacaoEvento.Inclusao || operacao == EnumOperacaoEvento.Alteracao)
              evento2400.evtCdBenefIn.beneficiario = PreencherBeneficiario(dados);

            eventos.Add(evento2400);
          }
          return eventos;
        }
        else
          return base.Processar(eventosProcessar, operacao, evento, versaoLayout);
      }
      catch (ExtratorException ex) { throw ex; }
      catch (System.Exception ex) { throw new ExtratorException($"Não foi possível processar funcionário matrícula {MatriculaAtual} sequência {SequenciaAtual} ", ex); }
    }
  }
}
