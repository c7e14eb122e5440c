/*
 * Flat row of company, cargo, id and class/level/band code. It can turn itself into a
 * ClasseNivelFaixaCorrecaoDominio for a change, an insertion or an exclusion, and it sorts by
 * nrId. Every factory builds the cargo code the same way, so old and new codes compare directly.
 */
using System;

namespace Torravo.GP.PrestacaoContas.PE.Dominio
{
    public class ClasseNivelFaixaCorrecaoDominioAux : IComparable
    {
        public int cdEmpresa { get; set; }
        public string cdCargo { get; set; }
        public string nrId { get; set; }
        public string cdClasseNivelFaixa { get; set; }
        public override string ToString()
        {
            return string.Format("cdEmpresa: {0}, cdCargo: {1}, nrId: {2}, cdClasseNivelFaixa:{3}", cdEmpresa, cdCargo, nrId, cdClasseNivelFaixa);
        }

        /// <summary>
        /// Call this on the new row and pass the old row: the Antigo fields come from the argument
        /// and the Novo fields from this instance. Example: cdEmpresa 3 and cdCargo "17" give "03"
        /// + "0017" = "030017". PadLeft never truncates, so longer values pass through whole. A
        /// null cdCargo throws.
        /// </summary>
        public ClasseNivelFaixaCorrecaoDominio criaDadosAlteracao(ClasseNivelFaixaCorrecaoDominioAux antigo)
        {
            return new ClasseNivelFaixaCorrecaoDominio
            {
                CodigoCargoAntigo = antigo.cdEmpresa.ToString().PadLeft(2, '0') + antigo.cdCargo.PadLeft(4, '0'),
                CodigoClasseNivelFaixaAntigo = antigo.cdClasseNivelFaixa,
                CodigoCargoNovo = cdEmpresa.ToString().PadLeft(2, '0') + cdCargo.PadLeft(4, '0'),
                CodigoClasseNivelFaixaNovo = cdClasseNivelFaixa
            };
        }

        public ClasseNivelFaixaCorrecaoDominio criaDadosInclusao()
        {
            return new ClasseNivelFaixaCorrecaoDominio
            {
                CodigoCargoNovo = cdEmpresa.ToString().PadLeft(2, '0') + cdCargo.PadLeft(4, '0'),
                CodigoClasseNivelFaixaNovo = cdClasseNivelFaixa
            };
        }

        public ClasseNivelFaixaCorrecaoDominio criaDadosExclusao()
        {
            return new ClasseNivelFaixaCorrecaoDominio
            {
                CodigoCargoExclusao = cdEmpresa.ToString().PadLeft(2, '0') + cdCargo.PadLeft(4, '0'),
                CodigoClasseNivelFaixaExclusao = cdClasseNivelFaixa
            };
        }

        /// <summary>
        /// Orders by nrId with String.Compare, where null sorts first. An argument of any other
        /// type throws InvalidCastException on the cast.
        /// </summary>
        public int CompareTo(object obj)
        {
            return String.Compare(nrId, ((ClasseNivelFaixaCorrecaoDominioAux)obj).nrId);
        }

    }
}
