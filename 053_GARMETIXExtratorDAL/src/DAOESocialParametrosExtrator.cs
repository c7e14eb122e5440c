namespace GARMETIX.Extrator.DAL
{
    using GARMETIX.eSocial.Layouts;
    using GARMETIX.eSocial.Model;
    using GARMETIX.GP.AcessoDados;
    using GARMETIX.GP.AcessoDados.Bancos;
    using System;
    using System.Linq;

    /// <summary>
    /// Classe com as operações de banco de dados relativo aos parametros da tabela de transmissão do eSocial
    /// </summary>
    public class DAOESocialParametrosExtrator : RepositorioGenerico<ESocialParametrosExtrator>, IDAOESocialParametrosExtrator
    {
        /// <summary>
        /// Construtor da classe
        /// </summary>
        /// <param name="banco">Banco de dados em que será realizado a operação</param>
        public DAOESocialParametrosExtrator(BancoBase banco) : base(banco)
        {
        }

        /// <summary>
        /// Obtém o Valor a partir de<c>ChaveParametro</c>
        /// </summary>
        /// <param name="paramChave"></param>
        /// <returns><c>Valor</c></returns>
        public string ObterValorPorChave(string paramChave)
        {
            // Callers get an empty string, never null, when the key is missing, so the date
            // readers can pass the result straight to TryParse.
            string retorno = string.Empty;

            var parametro = this.ObterPorChave(paramChave);

            if (parametro != null)
            {
                retorno = parametro.Valor;
            }

            return retorno;
        }

        /// <summary>
        /// Obtém o registro de parametro a partir da chave
        /// </summary>
        /// <param name="paramChave"></param>
        /// <returns>ESocialParametrosExtrator</returns>
        public ESocialParametrosExtrator ObterPorChave(string paramChave)
        {
            // Chave is meant to be unique; if duplicates exist only the first row returned is used
            // and the others are ignored.
            var parametrosTransmissao = this.Find("Chave=@Chave", new { Chave = paramChave });

            if (parametrosTransmissao.Count() > 0)
            {
                return parametrosTransmissao.First();
            }

            // Caso nao encontre nenhum retorna null
            return null;
        }

        /// <summary>
        /// Adiciona ou altera o registro com a Propriedade fornecida
        /// </summary>
        /// <param name="chave"></param>
        /// <param name="valor"></param>
        public void AdicionarOuAlterar(string chave, string valor)
        {
            // Read-then-write is not atomic: two callers adding the same new key at once can both
            // see null and insert duplicate rows.
            var parametro = this.ObterPorChave(chave);

            // Parametro buscado nao existe
            if (parametro == null)
            {
                // Inseri o parametro do eSocial
                var novoParametro = new ESocialParametrosExtrator
                {
                    Chave = chave,
                    Valor = valor
                };

                this.Insert(novoParametro);
            }
            else
            {
                // Only Valor changes on update; the loaded row keeps its identity so Update
                // targets the existing record.
                parametro.Valor = valor;
                this.Update(parametro);
            }
        }

        /// <summary>
        /// Busca a Data de Inicio de Transmissão das Tabelas Auxiliares do eSocial
        /// </summary>
        /// <returns>DateTime.MinValue caso nao tenha definido ainda</returns>
        public DateTime ObterDataInicioTabelas(EnumAmbienteESocial ambienteESocial)
        {
            // TryParse overwrites dataRetorno with MinValue whenever the stored text is missing or
            // unparsable, and any environment other than the two handled also yields MinValue, so
            // MinValue means "not set".
            DateTime dataRetorno = DateTime.MinValue;

            switch (ambienteESocial)
            {
                case EnumAmbienteESocial.ProducaoRestrita:
                    {
                        // Parsing follows the current culture, so a date saved under one regional
                        // setting may fail or read differently under another.
                        DateTime.TryParse(this.ObterValorPorChave("DataInicioTabelas_Restrito"), out dataRetorno);
                    }

                    break;
                case EnumAmbienteESocial.Producao:
                    {
                        DateTime.TryParse(this.ObterValorPorChave("DataInicioTabelas_Producao"), out dataRetorno);
                    }

                    break;
            }

            return dataRetorno;
        }

        /// <summary>
        /// Busca a Data de Inicio de Transmissão dos eventos nao Periodicos do eSocial
        /// </summary>
        /// <returns>DateTime.MinValue caso nao tenha definido ainda</returns>
        public DateTime ObterDataInicioNaoPeriodicos(EnumAmbienteESocial ambienteESocial)
        {
            // Same rule as the tables date: unknown environment, missing key or bad text all
            // return DateTime.MinValue.
            DateTime dataRetorno = DateTime.MinValue;

            switch (ambienteESocial)
            {
                case EnumAmbienteESocial.ProducaoRestrita:
                    {
                        DateTime.TryParse(this.ObterValorPorChave("DataInicioNaoPeriodicos_Restrito"), out dataRetorno);
                    }

                    break;
                case EnumAmbienteESocial.Producao:
                    {
                        DateTime.TryParse(this.ObterValorPorChave("DataInicioNaoPeriodicos_Producao"), out dataRetorno);
                    }

                    break;
            }

            return dataRetorno;
        }

        /// <summary>
        /// Busca a Data de Inicio de Transmissão dos eventos Periodicos do eSocial
        /// </summary>
        /// <returns>DateTime.MinValue caso nao tenha definido ainda</returns>
        public DateTime ObterDataInicioPeriodicos(EnumAmbienteESocial ambienteESocial)
        {
            // Same rule as the tables date: unknown environment, missing key or bad text all
            // return DateTime.MinValue.
            DateTime dataRetorno = DateTime.MinValue;

            switch (ambienteESocial)
            {
                case EnumAmbienteESocial.ProducaoRestrita:
                    {
                        DateTime.TryParse(this.ObterValorPorChave("DataInicioPeriodicos_Restrito"), out dataRetorno);
                    }

                    break;
                case EnumAmbienteESocial.Producao:
                    {
                        DateTime.TryParse(this.ObterValorPorChave("DataInicioPeriodicos_Producao"), out dataRetorno);
                    }

                    break;
            }

            return dataRetorno;
        }
    }
}
