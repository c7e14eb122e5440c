/*
 * Builds the complementary-information block of an S-2300 event from a dynamic input record. It
 * composes the position code and copies it as the function code for provision type 2.
 * Remuneration, FGTS, ceded-work and intern sections come from helper methods of the same handler.
 */
using GARMETIX.eSocial.Layouts.ver02_05_00.S2300;
using GARMETIX.eSocial.Layouts.Comuns;
using System;
using System.Security.Cryptography.X509Certificates;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2300
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {

        private eSocialEvtTSVInicioInfoTSVInicioInfoComplementares PreencherInfoComplementares(dynamic eventoProcessar)
        {
            var infoComplementares = new eSocialEvtTSVInicioInfoTSVInicioInfoComplementares();

            dynamic infoTSVInicio = eventoProcessar.infoTSVInicio;

            //Preencher dados do cargo/função
            eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresCargoFuncao cargoFuncao = infoComplementares.cargoFuncao;
            // Joins the company and position codes, each zero-padded to four digits, with a space
            // between them; for example, cdEmpresa 12 and cdCargo 345 give "0012 0345".
            cargoFuncao.codCargo = ((int)eventoProcessar.trabalhador.cdEmpresa).ToString().PadLeft(4, '0') + " " + ((int)eventoProcessar.trabalhador.cdCargo).ToString().PadLeft(4, '0');

            // The emptiness check guards the integer conversion below, which throws on an empty
            // string.
            if (!string.IsNullOrEmpty(eventoProcessar.trabalhador.tpProv))
            {
                if (Convert.ToInt32(eventoProcessar.trabalhador.tpProv) == 2)
                {
                    // Only provision type 2 reuses the composed position code as the function
                    // code; this method sets codFuncao nowhere else.
                    infoComplementares.cargoFuncao.codFuncao = infoComplementares.cargoFuncao.codCargo;
                }
            }
            

            //Preencher dados de remuneração
            infoComplementares.remuneracao = PreencherRemuneracao(eventoProcessar);

            //Preencher dados de FGTS
            infoComplementares.fgts = PreencherFgts(eventoProcessar);

            //Preencher informaçoes de trabalho cedido

            infoComplementares.infoTrabCedido = PreencherInfoTrabCedido(eventoProcessar, infoTSVInicio.infoComplementares);

            //Preencher dados da informação complementar de estagiário

            infoComplementares.infoEstagiario = PreencherInfoEstagiario(infoTSVInicio.infoComplementares);

            return infoComplementares;
        }

    }
}
