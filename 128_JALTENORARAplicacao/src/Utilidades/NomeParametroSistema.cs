namespace JALTENOR.AR.Aplicacao.Utilidades
{
    /// <summary>
    /// Groups (PARAMETRO_SISTEMA.Grupo) of the system parameters that the services load. Group 1
    /// holds the court user's "Usuario" and "Senha", group 2 the "UGMunicipio" that identifies the
    /// sender to the court's service.
    /// </summary>
    public enum NomeParametroSistema : short
    {
        UsuarioSistemaIA = 1,
        HOST_SERVICO_ENVIO_DADOS_TCE = 2
    }
}
