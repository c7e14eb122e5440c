/*
 * Builds the ceded-worker block of the S-2300 event from the dynamic event data and its
 * complementary information. Fields are filled only for a ceded worker and are copied one by one,
 * skipping any null source value.
 */
namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2300
{
    using System;
    using NLog;
    using Hangfire;
    using GARMETIX.eSocial.Utils;
    using GARMETIX.GP.AcessoDados;
    using GARMETIX.GP.Utils;

    /// <summary>
    /// Tratar requisição e resposta referente ao evento S-2300
    /// </summary>
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        /// <summary>
        /// Always returns a new TCessaoTrab. It is left with default values unless both the
        /// category code and the movement type are present.
        /// </summary>
        private GARMETIX.eSocial.Layouts.Comuns.TCessaoTrab PreencherInfoTrabCedido(dynamic eventosProcessar, dynamic infoComplementares)
        {
            GARMETIX.eSocial.Layouts.Comuns.TCessaoTrab result = new GARMETIX.eSocial.Layouts.Comuns.TCessaoTrab();

            // 14 - Código da Categoria do Trabalhador - Ref: Manual de Orientações do eSocial, Tabela 3 - Categorias de Trabalhadores 
            if ((eventosProcessar?.trabalhador?.codCateg != null) && (infoComplementares?.infoTrabCedido?.TpMvto != null))
            {
                // Only category 410 combined with movement type 1 fills the block. Any other
                // combination, such as 410 with type 2, returns the empty object.
                if ((eventosProcessar.trabalhador.codCateg == 410) && (infoComplementares?.infoTrabCedido?.TpMvto == 1))
                {
                    if (infoComplementares?.infoTrabCedido?.categOrig != null)
                    {
                        result.categOrig = (String)infoComplementares.infoTrabCedido.categOrig.ToString();
                    }

                    if (infoComplementares?.infoTrabCedido?.cnpjCednt != null)
                    {
                        // The dynamic value is cast to double before formatting, so a value that
                        // cannot convert to double throws at runtime.
                        result.cnpjCednt = GARMETIX.GP.Utils.FormatUtils.FormataCNPJ((double)infoComplementares.infoTrabCedido.cnpjCednt, true);
                    }

                    if (infoComplementares?.infoTrabCedido?.matricCed != null)
                    {
                        result.matricCed = (String)infoComplementares.infoTrabCedido.matricCed.ToString();
                    }

                    if (infoComplementares?.infoTrabCedido?.dtAdmCed != null)
                    {
                        // The cast only succeeds when the underlying value is already a DateTime.
                        result.dtAdmCed = (System.DateTime)infoComplementares.infoTrabCedido.dtAdmCed;
                    }

                    if ((eventosProcessar?.trabalhador?.tpRegTrab != null))
                    {
                        // The work regime text is converted by EventoUtils and then narrowed to
                        // sbyte. The same is done for the pension regime below.
                        result.tpRegTrab = (sbyte)GARMETIX.eSocial.Utils.EventoUtils.RetornaTipoRegimeTrabalho(eventosProcessar?.trabalhador?.tpRegTrab.ToString());
                    }

                    if ((eventosProcessar?.trabalhador?.tpRegPrev != null))
                    {
                        result.tpRegPrev = (sbyte)GARMETIX.eSocial.Utils.EventoUtils.RetornaTipoRegimePrevidenciario(eventosProcessar.trabalhador.tpRegPrev.ToString());
                    }

                    // Campo que informa se o nível de ônus da requisição do servidor cedido será do Órgão/Entidade cedente ou do requisitante.
                    if (infoComplementares?.infoTrabCedido?.inPagamento != null)
                    {
                        // An inPagamento of 0 gives infOnus 2, and any other non-null value, e.g.
                        // 1, gives 1. When inPagamento is null, infOnus keeps its default.
                        if (infoComplementares.infoTrabCedido.inPagamento == 0)
                        {
                            result.infOnus = 2;
                        }
                        else
                        {
                            result.infOnus = 1;
                        }
                    }
                }
            }

            // Never null, so callers must not test for null to detect a worker who is not ceded.
            return result;
        }
    }
}
