/*
 * Plain property bag for one cargo record. It holds the identifying keys, a name, an
 * Enums.EscolaridadePE value, a CargaHoraria figure, a CBO code string with two integer CBO fields
 * beside it, and the number and year of a legal document. It has no behaviour of its own.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;

namespace Torravo.GP.PrestacaoContas.PE.Dominio
{
    public class CargoDominio
    {
        public string cdCargo { get; set; }  /* {PK} */
        public int cdEmpresa { get; set; } /*{PK} = regOrg*/
        public string CodigoCargo { get; set; }
        public string Nome { get; set; }
        public Enums.EscolaridadePE Escolaridade { get; set; }
        public int CargaHoraria { get; set; }
        public string CBOCodigo { get; set; }
        public int cdGrupoCBOCargo { get; set; }
        public int cdCBOCargo { get; set; }
        public string LeiCriacao { get; set; }
        public int dtAnoDocumentoLegal { get; set; }
        public int nrDocumentoLegal { get; set; }
    }
}
