/*
 * Holds one lotacao record with company, integer local code, string lotacao code and name, and no
 * behaviour.
 */
using System;

namespace Torravo.GP.PrestacaoContas.PE.Dominio
{
    public class LotacaoDominio
    {
        public Int32 cdEmpresa { get; set; }
        public Int32 cdLocal { get; set; }
        public String LotacaoCodigo { get; set; }
        public String Nome { get; set; }
    }
}
