#pragma warning disable CS0105, CS0108, CS0114, CS8019, CS1591, CS1573, CS0826, CS8600, CS0236, CS0168, CS0219, CS8321
using System;
using GARMETIX.eSocial.eSocialFila;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2200
{



    /// <summary>
    /// Handler para obter o Json para envio do evento S-2200, cujo layout/processo de consulta
    /// não pode ser reciclado para obtençao de outros layouts.
    /// </summary>
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        /// <summary>
        /// Called with the raw dynamic event; when tpAdmissao is not 2, 3 or 4 the returned block
        /// is empty, with no field filled in.
        /// </summary>
        private GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200.eSocialEvtAdmissaoVinculoSucessaoVinc PreencherVinculo_sucessaoVinc(dynamic eventoProcessar)
        {
            const int tpSucessao = 2;
            GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200.eSocialEvtAdmissaoVinculoSucessaoVinc retorno = new GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200.eSocialEvtAdmissaoVinculoSucessaoVinc();

            // A NT indica que o S-2200 desta versão deve ser gerado com tpInscAnt = "1".
            if (eventoProcessar.trabalhador.tpAdmissao == tpSucessao || eventoProcessar.trabalhador.tpAdmissao == 3 || eventoProcessar.trabalhador.tpAdmissao == 4)
            {
                // Always 1 for these admission types, so the old employer is reported by its CNPJ.
                retorno.tpInscAnt = 1;
                // A missing source value becomes an empty string rather than null, and missing
                // dates become DateTime.MinValue.
                retorno.cnpjEmpregAnt = eventoProcessar?.trabalhador?.sucessaoVinc?.cnpjEmpregAnt != null ? eventoProcessar.trabalhador.sucessaoVinc.cnpjEmpregAnt : "";
                retorno.matricAnt = eventoProcessar?.trabalhador?.sucessaoVinc?.matricAnt != null ? eventoProcessar.trabalhador.sucessaoVinc.matricAnt : "";
                retorno.dtTransf = eventoProcessar?.trabalhador?.sucessaoVinc?.dtTransf != null ? eventoProcessar.trabalhador.sucessaoVinc.dtTransf : DateTime.MinValue;
                // The note is copied only when it holds visible text, and it is trimmed, so a
                // whitespace-only note leaves observacao unset.
                if (eventoProcessar?.trabalhador?.sucessaoVinc?.observacao != null && !String.IsNullOrWhiteSpace(eventoProcessar.trabalhador.sucessaoVinc.observacao))
                    retorno.observacao = eventoProcessar.trabalhador.sucessaoVinc.observacao.Trim(); 
            }
            return retorno;
        }
    }
}
