/*
 * Builds a version 02_05_00 S2230 temporary-leave event from a dynamic source record, starting
 * from the common data that ObterEventoDadosComuns fills in. Motive codes 1 and 3 also get
 * certificate entries from ObterAfastamento and the retification data. Any motive can get an end
 * date. Motive 24 gets the union mandate data.
 */
using System.Collections.Generic;

using GARMETIX.Extrator.DAL;
using GARMETIX.eSocial.Layouts;

using System;
using GARMETIX.GP.Utils;
using GARMETIX.eSocial.Utils;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2230;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2230
{
   public partial class Versao02_05_00_Handler :HandlerLayoutNaoPeriodico
    {
       private GARMETIX.eSocial.Layouts.ver02_05_00.S2230.S2230 ObterEventoAfastamento(dynamic evento, EnumVersaoLayout versaoLayout)
       {
           GARMETIX.eSocial.Layouts.ver02_05_00.S2230.S2230 retorno = ObterEventoDadosComuns(evento, versaoLayout);

           // Only motives 1 and 3 enter this block; every other code skips the certificate and
           // retification data.
           if ((int)evento.iniAfastamento.codMotAfast == 1
               || (int)evento.iniAfastamento.codMotAfast == 3)
           {
               List<eSocialEvtAfastTempInfoAfastamentoIniAfastamentoInfoAtestado> retEventoInfoAtestado = ObterAfastamento(evento);
               if (retEventoInfoAtestado.Count > 0)
                   retorno.evtAfastTemp.infoAfastamento.iniAfastamento.infoAtestado.AddRange(retEventoInfoAtestado);

               // Both start at zero, and origRetif is only set on the output when it becomes
               // positive, which needs a motive change and a non-null tpProc.
               int tpProcRetif = 0;
               sbyte origRetif = 0;
               if (HouveAlteracaoDoCodigoDoMotivoDoAfastamento(evento.codMotAfasteSocialAnt, evento.iniAfastamento.codMotAfast))
               {
                   if (evento?.iniAfastamento?.infoRetif?.tpProc != null)
                   {
                       tpProcRetif = evento.iniAfastamento.infoRetif.tpProc;
                       // tpProc 1 or 3 gives origRetif 2, tpProc 2 gives 3, and any other non-null
                       // value gives 1.
                       if (tpProcRetif == 1)
                           origRetif = 2;
                       else if (tpProcRetif == 2)
                           origRetif = 3;
                       else if (tpProcRetif == 3)
                           origRetif = 2;
                       else
                           origRetif = 1;
                   }
               }

               if (origRetif > 0)
               {
                   retorno.evtAfastTemp.infoAfastamento.infoRetif.origRetif = origRetif;
               }

               // tpProc is copied whenever it is present, even when the motive did not change and
               // origRetif stayed zero.
               if (evento?.iniAfastamento?.infoRetif?.tpProc != null)
               {
                   retorno.evtAfastTemp.infoAfastamento.infoRetif.tpProc = (sbyte)evento.iniAfastamento.infoRetif.tpProc;
               }

               if (evento?.iniAfastamento?.infoRetif?.nrProc != null)
               {
                   // A nrProc that is empty or only whitespace is not copied.
                   if (!string.IsNullOrWhiteSpace(evento?.iniAfastamento?.infoRetif?.nrProc))
                   {
                       retorno.evtAfastTemp.infoAfastamento.infoRetif.nrProc = evento.iniAfastamento.infoRetif.nrProc;
                   }
               }
           }

           if (evento?.iniAfastamento?.dtTermAfast != null)
           {
               // DateTime.MinValue counts as no end date, so dtTermAfast stays unset for it.
               if (evento.iniAfastamento.dtTermAfast != DateTime.MinValue)
               {
                   retorno.evtAfastTemp.infoAfastamento.fimAfastamento.dtTermAfast = evento.iniAfastamento.dtTermAfast;
               }
           }

           if ((int)evento.iniAfastamento.codMotAfast == 24)                  // Mandato de dirigente sindical
               if (evento?.iniAfastamento?.infoMandSind != null)
               {
                   if (evento?.iniAfastamento?.infoMandSind?.cnpjSind != null)
                   {
                       // The numeric CNPJ is turned into text and left-padded with zeros to 14
                       // characters, so 1234567000189 becomes "01234567000189".
                       String cnpjSind = ((double)evento.iniAfastamento.infoMandSind.cnpjSind).ToString().PadLeft(14, '0');
                       retorno.evtAfastTemp.infoAfastamento.iniAfastamento.infoMandSind.cnpjSind = cnpjSind;

                       // infOnusRemun is only read when cnpjSind was present, because this check
                       // sits inside that branch.
                       if (evento?.iniAfastamento?.infoMandSind?.infOnusRemun != null)
                       {
                           retorno.evtAfastTemp.infoAfastamento.iniAfastamento.infoMandSind.infOnusRemun = (sbyte)evento.iniAfastamento.infoMandSind.infOnusRemun;
                       }
                   }
               }

           return retorno;
       }


    }
}
