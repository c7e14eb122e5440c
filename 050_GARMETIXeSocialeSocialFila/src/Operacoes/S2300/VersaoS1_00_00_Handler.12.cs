/*
 * Builds the cargo/função block of a TSV start event from the dynamic worker data: category 410
 * gets the função name, and its CBO when that name is non-empty, while every other category gets
 * the cargo name and CBO.
 */
using System;
using GARMETIX.eSocial.eSocialFila.Operacoes.S2200;
using GARMETIX.eSocial.Layouts.v_S_01_00_00;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2300;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2300
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        private eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresCargoFuncao PreencherCargoFuncao(dynamic eventoProcessar)
        {
            var CargoF = new eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresCargoFuncao();

            // A null worker or category also enters this branch, because null compares unequal to
            // 410.
            if (eventoProcessar?.trabalhador?.codCateg != 410)
            {
                CargoF.nmCargo = eventoProcessar?.trabalhador?.nmCargo;
                CargoF.CBOCargo = eventoProcessar?.trabalhador?.CBOCargo;
            }


            if (string.IsNullOrEmpty(CargoF.nmCargo) && eventoProcessar?.trabalhador?.codCateg == 410)
            {
                CargoF.nmFuncao = eventoProcessar?.trabalhador?.nmFuncao;
            }

            // Only the category-410 branch above fills nmFuncao, so other categories never receive
            // CBOFuncao.
            if (!String.IsNullOrEmpty(CargoF.nmFuncao))
            {
                CargoF.CBOFuncao = eventoProcessar?.trabalhador?.CBOFuncao;
            }


            return CargoF;
        }
    }
}
