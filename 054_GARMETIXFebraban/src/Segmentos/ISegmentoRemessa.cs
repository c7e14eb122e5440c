using System.Collections.Generic;

namespace GARMETIX.Febraban.Segmentos
{
    /// <summary>
    /// Interface com as propriedades e métodos básicos de um segmento do arquivo de remessa.
    /// </summary>
    public interface ISegmentoRemessa
    {
        /// <summary>
        /// Método utilizado para validar o segmento. Caso o mesmo não esteja ok, é informado o campo/descrição da validação.
        /// </summary>
        /// <param name="Erros">Lista com os erros encontrados durante a validação.</param>
        void Validar(List<string> Erros);
    }
}
