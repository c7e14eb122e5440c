/*
 * Describes a company: its registration, payroll date, eSocial environment, tax classification and
 * legal nature.
 */
using GARMETIX.eSocial.Layouts;
using GARMETIX.GP.Utils;

namespace GARMETIX.eSocial.Model
{
    public class Empresa
    {
        public int CdEmpresa { get; set; }
        public int TpInsc { get; set; }
        public string NrInsc { get; set; }        
        public System.DateTime DtFolha { get; set; }        
        public EnumAmbienteESocial AmbienteESocial { get; set; }
        public int ClassificacaoTributaria { get; set; }
        public EnumNaturezaJuridica NaturezaJuridica { get; set; }

        public bool EhAdministracaoPublica()
        {
            // The cast yields the enum's underlying numeric code.
            var valor = (int)NaturezaJuridica;

            // Both ends are inclusive: code 1000 or 1999 gives true, and 999 or 2000 gives false.
            return valor >= 1000 && valor <= 1999;
        }
    }
}
