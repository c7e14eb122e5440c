/*
 * Carries one property-utilization code-table entry: the registration type, the bulletin field
 * number, the code with its description, and a TCE code.
 */
using System;

namespace JALTENOR.AR.Aplicacao
{
    public class TipoUtilizacaoImovelDTO
    {
        public Int16 TIPO_CADASTRO { get; set; }
        public Int32 NUMERO_CAMPO_BOLETIM { get; set; }
        public String CODIGO_TABELA_CAMPO { get; set; }
        public String DESCRICAO_TABELA_CAMPO { get; set; }
        public Int32 CODIGO_TCE { get; set; }
    }
}
