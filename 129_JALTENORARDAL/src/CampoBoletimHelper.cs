/*
 * Builds correlated subquery text that reads one column of a named table for the outer query's
 * cadastro row.
 */
using JALTENOR.AR.DAL.DTOs;

namespace JALTENOR.AR.DAL
{
    public static class CampoBoletimHelper
    {
        public static string CampoBoletim2SQL(CampoBoletim pCBTipoCondicaoContribuinteAR)
        {
            // Tabela and Campo are spliced in verbatim, and the outer statement must expose an
            // alias named cadastro.
            return @"(select TOP 1 " + pCBTipoCondicaoContribuinteAR.Tabela + "." + pCBTipoCondicaoContribuinteAR.Campo + @" 
                        from " + pCBTipoCondicaoContribuinteAR.Tabela + @" 
                        where " + pCBTipoCondicaoContribuinteAR.Tabela + @".cdTipoCadastro  = cadastro.cdTipoCadastro
                        and " + pCBTipoCondicaoContribuinteAR.Tabela + ".nrCadastro = cadastro.nrCadastro)";
        }
    }
}
