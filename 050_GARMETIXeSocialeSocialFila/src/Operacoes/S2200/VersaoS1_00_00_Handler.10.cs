/*
 * Builds the work-regime part of an admission event from a dynamic worker record. The first
 * character of the regime code decides which branch is filled: the CLT contract (infoCeletista) or
 * the statutory appointment (infoEstatutario). Absent values (null, DateTime.MinValue, or integers
 * that IntExtensions reports as null or min) leave the target fields at their defaults instead of
 * being copied. Inside the statutory branch, pension-regime fields are added only for workers
 * under the own-regime scheme.
 */
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.GP.DAL;
using GARMETIX.GP.Utils;
using GARMETIX.eSocial.Utils;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200;
using GARMETIX.eSocial.Model;
using System;
using GARMETIX.eSocial.Layouts;
using System.Linq;
using Dapper;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2200
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        /// <summary>
        /// Returns a new object on every call. It only reads eventoProcessar.trabalhador and never
        /// writes to it.
        /// </summary>
        private eSocialEvtAdmissaoVinculoInfoRegimeTrab PreencherVinculo_infoRegimeTrab(dynamic eventoProcessar)
        {
            eSocialEvtAdmissaoVinculoInfoRegimeTrab returnValue = new eSocialEvtAdmissaoVinculoInfoRegimeTrab();
            // tpProv is parsed before the regime branch but is only used by the statutory branch.
            // Convert.ToInt32 throws on text that is not numeric.
            int tpPlanRPPROVIMENTO = 0;
            #region Aba - Informações do Regime de Trabalho

            #region CLT - Informações do contrato de trabalho
            if (!string.IsNullOrEmpty(eventoProcessar.trabalhador.tpProv))
            {
                tpPlanRPPROVIMENTO = Convert.ToInt32(eventoProcessar.trabalhador.tpProv);
            }
            // Indexing [0] throws if tpRegTrab is null or empty, so the record must always carry a
            // regime code.
            char tpRegTrab = ((string)eventoProcessar.trabalhador.tpRegTrab)[0];

            //Clt - Iformações do contrato de trabalho
            if (EventoUtils.RetornaTipoRegimeTrabalho(tpRegTrab) == (int)TipoRegimeTrabalho.Celetista)
            {
                if (eventoProcessar.trabalhador.dtAdm != null && eventoProcessar.trabalhador.dtAdm != DateTime.MinValue)
                    returnValue.infoCeletista.dtAdm = eventoProcessar.trabalhador.dtAdm;

                // Each byte field is set to 0 first and then overwritten only when the source
                // value is present. A missing indicator is therefore serialized as 0.
                returnValue.infoCeletista.tpAdmissao = 0;
                if (!IntExtensions.IsNullOrMinValue(eventoProcessar.trabalhador.tpAdmissao))
                    returnValue.infoCeletista.tpAdmissao = (byte)eventoProcessar.trabalhador.tpAdmissao;

                returnValue.infoCeletista.indAdmissao = 0;
                if (!IntExtensions.IsNullOrMinValue(eventoProcessar.trabalhador.indAdmissao))
                    returnValue.infoCeletista.indAdmissao = (byte)eventoProcessar.trabalhador.indAdmissao;

                returnValue.infoCeletista.tpRegJor = 0;
                if (!IntExtensions.IsNullOrMinValue(eventoProcessar.trabalhador.tpRegJor))
                    returnValue.infoCeletista.tpRegJor = (byte)eventoProcessar.trabalhador.tpRegJor;

                returnValue.infoCeletista.natAtividade = 0;
                if (!IntExtensions.IsNullOrMinValue(eventoProcessar.trabalhador.natAtividade))
                    returnValue.infoCeletista.natAtividade = (byte)eventoProcessar.trabalhador.natAtividade;

                if (eventoProcessar.trabalhador.dtBase != null && eventoProcessar.trabalhador.dtBase != DateTime.MinValue)
                    returnValue.infoCeletista.dtBase = eventoProcessar.trabalhador.dtBase.Month;

                // A single space stands for "no union CNPJ" when the source number is absent.
                returnValue.infoCeletista.cnpjSindCategProf = " ";
                if (!DoubleExtensions.IsNullOrMinValue(eventoProcessar.trabalhador.cnpjSindCategProf))
                {
                    // The CNPJ arrives as a double and is left-padded to 14 digits; for example,
                    // 1234567000189 becomes "01234567000189".
                    returnValue.infoCeletista.cnpjSindCategProf = ((double)eventoProcessar.trabalhador.cnpjSindCategProf).ToString().PadLeft(14, '0');
                }
                // The apprentice block is filled only when the inscription number is present. The
                // number is trimmed and padded to 14 characters like the CNPJ.
                if (!IntExtensions.IsNullOrMinValue(eventoProcessar.trabalhador.nrInscApred))
                {
                    returnValue.infoCeletista.aprend.tpInsc = eventoProcessar.trabalhador.tpInscApred;
                    returnValue.infoCeletista.aprend.nrInsc = ((string)eventoProcessar.trabalhador.nrInscApred).Trim().PadLeft(14, '0');
                }
                byte[] tpProcTrab = new byte[2] { 1, 2 };
                string nrProcTrab = eventoProcessar.trabalhador.nrProcTrab;
                // A process number counts only when it is exactly 20 characters long.
                bool ProcessoList = !string.IsNullOrEmpty(nrProcTrab) && nrProcTrab.Length == 20;
                // The process number is copied only when indAdmissao is present and is neither 1
                // nor 2. For example, indAdmissao 3 with a 20-character number keeps it, while
                // indAdmissao 1 drops it.
                if (ProcessoList && !IntExtensions.IsNullOrMinValue(eventoProcessar.trabalhador.indAdmissao)
                    && !System.Linq.Enumerable.Contains(tpProcTrab, (byte)eventoProcessar.trabalhador.indAdmissao))
                {
                    returnValue.infoCeletista.nrProcTrab = eventoProcessar.trabalhador.nrProcTrab;
                }

                if (eventoProcessar.trabalhador.dtOpcFGTS > DateTime.MinValue && eventoProcessar.trabalhador.dtOpcFGTS != null)
                {
                    string codCateg = eventoProcessar.trabalhador.codCateg.ToString();
                    // The FGTS option date is dropped when tpAdmissao is 6 or when the admission
                    // date falls on or after the cutoff for the category. Category
                    // COD_CATEGORIA_CORTE_FGTS uses DATA_CORTE_FGTS_DOIS and every other category
                    // uses DATA_CORTE_FGTS_UM. The comparison reads dtAdm from returnValue, so it
                    // must come after dtAdm is assigned above.
                    if (!(eventoProcessar.trabalhador.tpAdmissao == 6
                        || (codCateg != COD_CATEGORIA_CORTE_FGTS && returnValue.infoCeletista.dtAdm >= DATA_CORTE_FGTS_UM)
                        || (codCateg == COD_CATEGORIA_CORTE_FGTS && returnValue.infoCeletista.dtAdm >= DATA_CORTE_FGTS_DOIS)))
                    {
                        returnValue.infoCeletista.FGTS.dtOpcFGTS = eventoProcessar.trabalhador.dtOpcFGTS;
                    }
                }
            }
            //Estatutario - Iformações do contrato de trabalho
            else if (EventoUtils.RetornaTipoRegimeTrabalho(tpRegTrab) == (int)TipoRegimeTrabalho.Estatutario)
            {
                // A missing or zero tpProv leaves tpProv unset.
                if (tpPlanRPPROVIMENTO > 0)
                {
                    returnValue.infoEstatutario.tpProv = (byte)tpPlanRPPROVIMENTO;
                }
                // For statutory workers the admission date fills dtExercicio rather than dtAdm.
                if (eventoProcessar.trabalhador.dtAdm != null && eventoProcessar.trabalhador.dtAdm != DateTime.MinValue)
                    returnValue.infoEstatutario.dtExercicio = eventoProcessar.trabalhador.dtAdm;

                #region Regime Previdenciario // Alteração: 25/01/2021(1.8.16)
                //Preenchimento para funcionarios que nao são do RGPS
                char tpRegPrev = ((string)eventoProcessar.trabalhador.tpRegPrev)[0];
                if (EventoUtils.RetornaTipoRegimePrevidenciario(tpRegPrev) == (int)TipoRegimePrevidenciario.RegimeProprioPrevidenciaSocial)
                {
                    if (EventoUtils.RetornaTipoRegimePrevidenciario(tpRegPrev) == (int)TipoRegimePrevidenciario.RegimeProprioPrevidenciaSocial
                        && EventoUtils.RetornaTipoRegimeTrabalho(tpRegTrab) == (int)TipoRegimeTrabalho.Estatutario)
                    {
                        returnValue.infoEstatutario.tpPlanRP = eventoProcessar.trabalhador.tpPlanRP;
                    }

                    //Tag saida nula para funcionario fora do RGPS
                    if (eventoProcessar.trabalhador.indTetoRGPS != null)
                    {
                        // Each indicator is copied only when present and is converted to a string
                        // by RetornaBooleanoParaString.
                        returnValue.infoEstatutario.indTetoRGPS = RetornaBooleanoParaString(eventoProcessar.trabalhador.indTetoRGPS);
                    }

                    //Tag saida nula para funcionario fora do RGPS
                    if (eventoProcessar.trabalhador.indAbonoPerm != null)
                    {
                        returnValue.infoEstatutario.indAbonoPerm = RetornaBooleanoParaString(eventoProcessar.trabalhador.indAbonoPerm);

                    }
                    //Preenchimento data inicio abono permanencia quando foi informado o indicador de abono
                    if (returnValue.infoEstatutario.indAbonoPerm != null
                        && returnValue.infoEstatutario.indAbonoPerm == "S")
                    {
                        returnValue.infoEstatutario.dtIniAbono = eventoProcessar.trabalhador.dtIniAbono;
                    }
                }
                #endregion
            }
            #endregion
            #endregion
            // When the regime code is neither celetista nor estatutario, the object is returned
            // with neither branch filled.
            return returnValue;
        }

    }
}
