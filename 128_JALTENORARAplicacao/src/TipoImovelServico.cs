/*
 * Replaces and reads the TipoImovel rows of one cadastro type. SalvarParametros deletes, then
 * inserts, through a single repository instance. ListarDados filters on cadastro type and boletim
 * field number, and ObterCampoBoletim returns the first row of a type.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using JALTENOR.AR.Repositorio;
using NHibernate;
using NHibernate.Criterion;
using NUCLEO = JALTENOR.AR.Dominio;
using JALTENOR.AR.Aplicacao;

namespace JALTENOR.AR.Aplicacao
{
    public class TipoImovelServico
    {
        public static void SalvarParametros(IEnumerable<TipoImovelDTO> parametros)
        {

            using (var repo = new TipoImovelRepositorio())
            {
                // The delete uses the first DTO's TIPO_CADASTRO, so the list must not be empty;
                // the inserts below go through the same repository as this delete.
                repo.ExcluirTodos(parametros.FirstOrDefault().TIPO_CADASTRO);

                foreach (var parametro in parametros)
                {
                    gravaParametro(parametro, repo);
                }
            }
        }

        private static void gravaParametro(TipoImovelDTO parametro, TipoImovelRepositorio repo)
        {
            var p = new NUCLEO.TipoImovel();
            p.TIPO_CADASTRO = parametro.TIPO_CADASTRO;
            p.NUMERO_CAMPO_BOLETIM = parametro.NUMERO_CAMPO_BOLETIM;
            p.CODIGO_TABELA_CAMPO = parametro.CODIGO_TABELA_CAMPO;
            // DESCRICAO_TABELA_CAMPO must not be null, because ToString is called on it.
            p.DESCRICAO_TABELA_CAMPO = parametro.DESCRICAO_TABELA_CAMPO.ToString();
            p.CODIGO_TCE = parametro.CODIGO_TCE;
            repo.Inserir(p);
        }

        public static IEnumerable<TipoImovelDTO> ListarDados(Int16 ptipoCadastro, int pnrCampoBoletim)
        {
            using (var repo = new TipoImovelRepositorio())
            {
                // All rows are loaded by ToList, then filtered in memory on both keys.
                var enumParametros = repo.ObterTodos().ToList().Where(x => x.TIPO_CADASTRO == ptipoCadastro && x.NUMERO_CAMPO_BOLETIM == pnrCampoBoletim);

                List<TipoImovelDTO> listaParametros = new List<TipoImovelDTO>();

                foreach (NUCLEO.TipoImovel parametro in enumParametros)
                {
                    listaParametros.Add(new Aplicacao.TipoImovelDTO
                    {
                        TIPO_CADASTRO = parametro.TIPO_CADASTRO,
                        NUMERO_CAMPO_BOLETIM = parametro.NUMERO_CAMPO_BOLETIM,
                        CODIGO_TABELA_CAMPO = parametro.CODIGO_TABELA_CAMPO,
                        DESCRICAO_TABELA_CAMPO = parametro.DESCRICAO_TABELA_CAMPO.ToString(),
                        CODIGO_TCE = parametro.CODIGO_TCE
                    });
                }

                return listaParametros;
            }
        }

        public static NUCLEO.TipoImovel ObterCampoBoletim(Int16 ptipoCadastro)
        {
            using (var repo = new TipoImovelRepositorio())
            {
                // Returns null when no row has the given cadastro type.
                return repo.ObterTodos().Where(x => x.TIPO_CADASTRO == ptipoCadastro).ToList().FirstOrDefault();
            }

        }
    }
}
