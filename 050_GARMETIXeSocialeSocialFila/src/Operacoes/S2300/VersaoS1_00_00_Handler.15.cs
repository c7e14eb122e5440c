/*
 * Builds the ceded-worker block of the S-2300 layout from two dynamic sources, the worker's event
 * data and its complementary info. Fields are filled only for category 410 with movement type 1.
 * In every other case an empty TCessaoTrab comes back rather than null.
 */
using GARMETIX.Extrator.DAL;
using GARMETIX.eSocial.eSocialFila.Operacoes;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.Utils;
using NLog;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2300
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        private TCessaoTrab PreencherInfoTrabCedido(dynamic eventosProcessar, dynamic infoComplementares)
        {
            // Created up front so the caller always receives an object, even when no condition
            // below matches.
            TCessaoTrab cessao = new TCessaoTrab();

            // Null-conditional access lets a missing intermediate object fall through to the empty
            // result instead of throwing.
            if (eventosProcessar?.trabalhador?.codCateg != null && infoComplementares?.infoTrabCedido?.TpMvto != null)
            {
                if (eventosProcessar.trabalhador.codCateg == 410 && infoComplementares?.infoTrabCedido?.TpMvto == 1)
                {
                    if (infoComplementares?.infoTrabCedido?.categOrig != null)
                        cessao.categOrig = infoComplementares.infoTrabCedido.categOrig.ToString();

                    if (infoComplementares?.infoTrabCedido?.cnpjCednt != null)
                        cessao.cnpjCednt = FormatUtils.FormataCNPJ((double)infoComplementares.infoTrabCedido.cnpjCednt, true);

                    if (infoComplementares?.infoTrabCedido?.matricCed != null)
                        cessao.matricCed = infoComplementares.infoTrabCedido.matricCed.ToString();

                    if (infoComplementares?.infoTrabCedido?.dtAdmCed != null)
                        cessao.dtAdmCed = infoComplementares.infoTrabCedido.dtAdmCed;

                    if (eventosProcessar?.trabalhador?.tpRegTrab != null)
                        cessao.tpRegTrab = (sbyte)EventoUtils.RetornaTipoRegimeTrabalho(eventosProcessar?.trabalhador?.tpRegTrab.ToString());

                    if (eventosProcessar?.trabalhador?.tpRegPrev != null)
                        cessao.tpRegPrev = (sbyte)EventoUtils.RetornaTipoRegimePrevidenciario(eventosProcessar.trabalhador.tpRegPrev.ToString());

                    if (infoComplementares?.infoTrabCedido?.inPagamento != null)
                    {
                        // An inPagamento of 0 maps to infOnus 2, and any other non-null value,
                        // such as 1 or 5, maps to 1. When inPagamento is null, infOnus keeps its
                        // default.
                        if (infoComplementares.infoTrabCedido.inPagamento == 0)
                            cessao.infOnus = 2;
                        else
                            cessao.infOnus = 1;
                    }
                }
            }

            return cessao;
        }
    }
}
