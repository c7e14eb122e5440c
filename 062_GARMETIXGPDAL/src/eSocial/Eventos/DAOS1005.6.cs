/*
 * Builds the apprentice part of the S-1005 company information. It copies fields from a dynamic
 * company record into a new ExpandoCustom, and it hands the education-entity and disability parts
 * to ObtemInfoEntEduc and ObtemDadosInfoPCD.
 */
using GARMETIX.GP.AcessoDados;
using GARMETIX.GP.Utils;
using GARMETIX.eSocial.Utils;
using GARMETIX.eSocial.GP.DAL;
using System;
using Dapper;
using GARMETIX.eSocial.DAL;
using GARMETIX.eSocial.Model;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    public partial class DAOS1005 : DAOEventosTabelaGP        
    {

        /// <summary>
        /// Método obtém informações de aprendiz na estrutura de informações da empresa do S-1005
        /// </summary>
        private dynamic ObtemDadosInfoApr(dynamic dadosEmpresa)
        {
            dynamic empresaCorrente = new ExpandoCustom();

            // A null value becomes 0 before the integer conversion.
            empresaCorrente.regPt = Convert.ToInt32(dadosEmpresa.regPt ?? 0);
            empresaCorrente.contApr = Convert.ToInt32(dadosEmpresa.contApr ?? 0);

            // When the number is blank, nrProcJud is never assigned, so the result has no such
            // member.
            if (!String.IsNullOrWhiteSpace(dadosEmpresa.nrProcJudAprendiz))
                empresaCorrente.nrProcJud = dadosEmpresa.nrProcJudAprendiz;

            // A null value defaults to "N".
            empresaCorrente.contEntEd = dadosEmpresa.contEntEd ?? "N";

            empresaCorrente.infoEntEduc = ObtemInfoEntEduc(dadosEmpresa);

            // The first four digits of the six-digit padded branch number decide this: 123 gives
            // "000123", then "0001", which is 1, so infoPCD is added. 10000 gives "0100", which is
            // 100, so it is skipped.
            if (Convert.ToInt32(((string)dadosEmpresa.FilialNrInscricao.ToString("000000")).Substring(0, 4)) == 1)
            {
                empresaCorrente.infoPCD = ObtemDadosInfoPCD(dadosEmpresa);
            }

            return empresaCorrente;
        }
    }
}
