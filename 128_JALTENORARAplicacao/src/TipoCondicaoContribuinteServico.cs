/*
 * Replaces and reads the TipoCondicaoContribuinte rows of one cadastro type. SalvarParametros
 * deletes, through one repository, the rows whose TIPO_CADASTRO equals the first DTO's, then
 * inserts every DTO through a second repository. ListarDados returns the rows matching a cadastro
 * type and boletim field number as DTOs, and ObterCampoBoletim returns the first row of a cadastro
 * type.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using JALTENOR.AR.Repositorio;
using NHibernate;
using NHibernate.Criterion;
using NUCLEO = JALTENOR.AR.Dominio;
using JALTENOR.AR.Aplicacao;
using System.Data;

namespace JALTENOR.AR.Aplicacao
{
    public class TipoCondicaoContribuinteServico
    {
        public static void SalvarParametros(IEnumerable<TipoCondicaoContribuinteDTO> parametros)
        {

            using (var repo = new TipoCondicaoContribuinteRepositorio())
            {
                // Only the first DTO's TIPO_CADASTRO is used, so the list must not be empty and is
                // expected to hold a single cadastro type; rows of other types in it are inserted
                // without their old rows being removed.
                repo.ExcluirTodos(parametros.FirstOrDefault().TIPO_CADASTRO);
            }

            using (var repo = new TipoCondicaoContribuinteRepositorio())
            {
                foreach (var parametro in parametros)
                {
                    gravaParametro(parametro, repo);
                }
            }
        }

        private static void gravaParametro(TipoCondicaoContribuinteDTO parametro, TipoCondicaoContribuinteRepositorio repo)
        {
            var p = new NUCLEO.TipoCondicaoContribuinte();
            p.TIPO_CADASTRO = parametro.TIPO_CADASTRO;
            p.NUMERO_CAMPO_BOLETIM = parametro.NUMERO_CAMPO_BOLETIM;
            p.CODIGO_TABELA_CAMPO = parametro.CODIGO_TABELA_CAMPO;
            // DESCRICAO_TABELA_CAMPO must not be null, since ToString is called on it.
            p.DESCRICAO_TABELA_CAMPO = parametro.DESCRICAO_TABELA_CAMPO.ToString();
            p.CODIGO_TCE = parametro.CODIGO_TCE;
            repo.Inserir(p);
        }

        public static IEnumerable<TipoCondicaoContribuinteDTO> ListarDados(Int16 ptipoCadastro, int pnrCampoBoletim)
        {
            
            using (var repo = new TipoCondicaoContribuinteRepositorio())
            {
                // The ToList before Where loads every row into memory, then keeps those matching
                // both keys; for example, 1 and 5 returns only rows with TIPO_CADASTRO 1 and
                // NUMERO_CAMPO_BOLETIM 5.
                var enumParametros = repo.ObterTodos().ToList().Where(x => x.TIPO_CADASTRO == ptipoCadastro && x.NUMERO_CAMPO_BOLETIM == pnrCampoBoletim);

                List<TipoCondicaoContribuinteDTO> listaParametros = new List<TipoCondicaoContribuinteDTO>();

                foreach (NUCLEO.TipoCondicaoContribuinte parametro in enumParametros)
                {
                    listaParametros.Add(new Aplicacao.TipoCondicaoContribuinteDTO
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
       

        public static NUCLEO.TipoCondicaoContribuinte ObterCampoBoletim(Int16 ptipoCadastro)
        {
            using (var repo = new TipoCondicaoContribuinteRepositorio())
            {
                // Returns the first row of the given cadastro type, or null when none exists.
                return repo.ObterTodos().Where(x => x.TIPO_CADASTRO == ptipoCadastro).ToList().FirstOrDefault();
            }

        }
    }
}
