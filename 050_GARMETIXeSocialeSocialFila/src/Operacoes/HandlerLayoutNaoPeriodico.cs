/*
 * Builds the worker-event identification block from a dynamic event object for non-periodic layout
 * handlers. It copies the emission fields and, for rectifying events, the receipt number; a
 * failure to read that number is logged, not thrown.
 */
using GARMETIX.Extrator.DAL;
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.eSocial.Layouts;
using System;
using System.Security.Cryptography.X509Certificates;
using Dapper;
using GARMETIX.eSocial.Layouts.Comuns;
using NLog;
using GARMETIX.eSocial.Utils;

namespace GARMETIX.eSocial.eSocialFila.Operacoes
{
    public abstract partial class HandlerLayoutNaoPeriodico : HandlerLayoutBase
    {
        public static Logger logger = LogManager.GetCurrentClassLogger();



        protected ITIdeEveTrab PreencherIdeEvento(dynamic eventoProcessar, EnumVersaoLayout versaoLayout)
        {
            // verProc is the event's own verProc with the description of the layout version enum
            // appended directly.
            ITIdeEveTrab ideEveTrab = new TIdeEveTrab()
            {
                procEmi = (byte)eventoProcessar.ideEvento.procEmi,
                tpAmb = (byte)eventoProcessar.ideEvento.tpAmb,
                verProc = eventoProcessar.ideEvento.verProc + EnumExtension.GetDescription(versaoLayout)
            };

            // indRetif is optional; when it is absent the property keeps whatever default
            // TIdeEveTrab gives it.
            if (eventoProcessar?.ideEvento?.indRetif != null)
            {
                ideEveTrab.indRetif = (byte)eventoProcessar.ideEvento.indRetif;

                // nrRecibo is read only when indRetif is 2.
                if (ideEveTrab.indRetif == 2)
                {
                    // Reading a member the dynamic lacks throws at runtime; the exception is
                    // caught and logged, so the block is still returned without a receipt number.
                    try { ideEveTrab.nrRecibo = eventoProcessar.ideEvento.nrRecibo; }
                    catch(Exception ex) { logger.Error(ex, "A propriedade eventoProcessar.ideEvento.nrRecibo não existe no dynamic"); }
                }
            }

            return ideEveTrab;
        }
    }
}
