/*
 * Data record for one class/level/band correction: a cdEmpresa and nrId pair plus old, new and
 * exclusion cargo and code fields, which ClasseNivelFaixaCorrecaoDominioAux's factory methods
 * fill.
 */
namespace Torravo.GP.PrestacaoContas.PE.Dominio
{
    public class ClasseNivelFaixaCorrecaoDominio
    {
        public int cdEmpresa { get; set; }
        public string nrId { get; set; }

        public string CodigoClasseNivelFaixa { get; set; }

        public string CodigoCargoAntigo { get; set; }
        public string CodigoClasseNivelFaixaAntigo { get; set; }

        public string CodigoCargoNovo { get; set; }
        public string CodigoClasseNivelFaixaNovo { get; set; }

        public string CodigoCargoExclusao { get; set; }
        public string CodigoClasseNivelFaixaExclusao { get; set; }
    }
}
