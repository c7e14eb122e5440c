/*
 * Helpers that read a dynamic event: one gets the worker category code as an int, the other tells
 * whether a new CPF is filled in the termination group; missing branches give 0 or false.
 */
#region Includes

using AutoMapper;
using Dapper;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2399;
using NLog;

#endregion

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2399
{
    public partial class Versao02_05_00_Handler : S2299.Versao02_05_00_Handler
    {
        #region Funções Utilitárias Comuns

        private int ObterCodCateg(dynamic eventoProcessar)
        {
            int codCateg = 0;

            // A code that is not numeric, such as "A1", fails TryParse, which sets codCateg to 0.
            if (eventoProcessar?.ideTrabSemVinculo?.codCateg != null)
                int.TryParse(eventoProcessar.ideTrabSemVinculo.codCateg.ToString(), out codCateg);

            return codCateg;
        }

        private bool GrupoMudancaCPFPreenchido(dynamic eventoProcessar)
        {
            bool GrupoMudancaCPFPreenchido = false;

            if (eventoProcessar?.infoTSVTermino?.mudancaCPF?.novoCPF != null)
            {
                // A value that is only whitespace counts as not filled.
                GrupoMudancaCPFPreenchido = !string.IsNullOrWhiteSpace(eventoProcessar?.infoTSVTermino?.mudancaCPF?.novoCPF.ToString());
            }

            return GrupoMudancaCPFPreenchido;
        }

        #endregion
    }
}
