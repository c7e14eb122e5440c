/*
 * Keeps the TarifaTributo table in step with a list of DTOs and reads it back. SalvarParametros
 * replaces the whole table: one repository deletes every row, then a second repository inserts one
 * entity per DTO in list order. ListarDados copies every stored row into a new DTO.
 */
using System.Collections.Generic;
using System.Linq;
using JALTENOR.AR.Repositorio;
using NHibernate;
using NHibernate.Criterion;
using NUCLEO = JALTENOR.AR.Dominio;
using JALTENOR.AR.Aplicacao;

namespace JALTENOR.AR.Aplicacao
{
    public class TarifaTributoServico
    {
        public static void SalvarParametros(IEnumerable<TarifaTributoDTO> parametros)
        {
            using (var repo = new TarifaTributoRepositorio())
            {
                // Every row is deleted, whatever the incoming list holds, so an empty list leaves
                // the table empty.
                repo.ExcluirTodos();
            }

            using (var repo = new TarifaTributoRepositorio())
            {
                foreach (var parametro in parametros)
                {
                    gravaParametro(parametro, repo);
                }
            }
        }

        private static void gravaParametro(TarifaTributoDTO parametro, TarifaTributoRepositorio repo)
        {
            // Only CODIGO_TIPO_CADASTRO and CODIGO_TRIBUTO are copied; any other entity fields
            // keep their defaults.
            var p = new NUCLEO.TarifaTributo();
            p.CODIGO_TIPO_CADASTRO = parametro.CODIGO_TIPO_CADASTRO;
            p.CODIGO_TRIBUTO = parametro.CODIGO_TRIBUTO;
            repo.Inserir(p);
        }
        public static IEnumerable<TarifaTributoDTO> ListarDados()
        {
            using (var repo = new TarifaTributoRepositorio())
            {
                List<NUCLEO.TarifaTributo> enumParametros = repo.ObterTodos().ToList();
                List<TarifaTributoDTO> listaParametros = new List<TarifaTributoDTO>();

                foreach (NUCLEO.TarifaTributo parametro in enumParametros)
                {
                    listaParametros.Add(new Aplicacao.TarifaTributoDTO
                    {
                        CODIGO_TIPO_CADASTRO = parametro.CODIGO_TIPO_CADASTRO,
                        CODIGO_TRIBUTO = parametro.CODIGO_TRIBUTO
                    });
                }

                return listaParametros;
            }
        }
    }
}
