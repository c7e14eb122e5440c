/*
 * Builds the succession block of an S-2200 admission event from a dynamic source object, as part
 * of a partial handler class. The fields are filled only when the worker's admission type is 2, 3
 * or 4, with missing values replaced by empty strings or DateTime.MinValue.
 */
using Dapper;
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.eSocial.eSocialFila;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1060;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2200;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.AcessoDados;
using GARMETIX.GP.DAL;
using GARMETIX.GP.Utils;
using Hangfire;
using NLog;
using System;
using System.Data.SqlClient;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2200
{
    /// <summary>
    /// Implementação do processamento de envio do Layout S-2200, versao 2.5.00
    /// </summary>
    public partial class Versao02_05_00_Handler: HandlerLayoutNaoPeriodico
    {
        private eSocialEvtAdmissaoVinculoSucessaoVinc PreencherVinculo_sucessaoVinc(dynamic eventoProcessar)
        {

            GARMETIX.eSocial.Layouts.ver02_05_00.S2200.eSocialEvtAdmissaoVinculoSucessaoVinc vinculo_sucessaoVinc = new eSocialEvtAdmissaoVinculoSucessaoVinc();

            // The source object and its trabalhador must be non-null, since tpAdmissao is read
            // without null checks.
            if (eventoProcessar.trabalhador.tpAdmissao == 2 || eventoProcessar.trabalhador.tpAdmissao == 3 || eventoProcessar.trabalhador.tpAdmissao == 4)
            {
                // This is set to the constant 1 whenever the block is filled, whatever the source
                // holds.
                vinculo_sucessaoVinc.tpInscAnt = 1;
                vinculo_sucessaoVinc.cnpjEmpregAnt = eventoProcessar?.trabalhador?.sucessaoVinc?.cnpjEmpregAnt != null ? eventoProcessar.trabalhador.sucessaoVinc.cnpjEmpregAnt : "";
                vinculo_sucessaoVinc.matricAnt = eventoProcessar?.trabalhador?.sucessaoVinc?.matricAnt != null ? eventoProcessar.trabalhador.sucessaoVinc.matricAnt : "";
                // DateTime.MinValue stands in for a missing date, so the block still gets a value.
                vinculo_sucessaoVinc.dtTransf = eventoProcessar?.trabalhador?.sucessaoVinc?.dtTransf != null ? eventoProcessar.trabalhador.sucessaoVinc.dtTransf : DateTime.MinValue;

                // A null or whitespace-only note leaves observacao at its default; otherwise it is
                // trimmed, so "  abc " becomes "abc".
                if (eventoProcessar?.trabalhador?.sucessaoVinc?.observacao != null)
                {
                    if (!string.IsNullOrWhiteSpace(eventoProcessar.trabalhador.sucessaoVinc.observacao))
                    {
                        vinculo_sucessaoVinc.observacao = eventoProcessar.trabalhador.sucessaoVinc.observacao.Trim();
                    }
                }
            }

            // A new object is returned even for other admission types, with every field left at
            // its default.
            return vinculo_sucessaoVinc;
        }
    }
}
