namespace GARMETIX.Febraban.Servicos
{
    /// <summary>
    /// Interface que marca um serviço (ex: Pagamentos) cujas propriedades do tipo Lote são percorridas
    /// na geração do arquivo de remessa.
    /// </summary>
    public interface IServico
    {
    }
}
