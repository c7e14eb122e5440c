/*
 * Reads ParametroSistema rows whose Grupo is in a given list, either to return them or to check
 * that each has a non-empty Valor. Both methods call CancelarTransacao on the repository and wrap
 * any error with a message.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using JALTENOR.AR.Dominio;
using JALTENOR.AR.Repositorio;

namespace JALTENOR.AR.Aplicacao.Utilidades
{
    public class ParametroSistemaIA
    {
        /// <summary>
        /// Metodo que recupera os parametros do sistema passando o grupo dos parametros
        /// </summary>
        public IEnumerable<ParametroSistema> CarregarParametros(IList<short> plistaGrupo)
        {
            IEnumerable<ParametroSistema> retorno = null;

            using (var repo = new ParametroSistemaRepositorio())
            {
                try
                {
                    // ToList runs the query inside the try, so query errors reach the catch block.
                    retorno = repo.ObterTodos().Where(w => plistaGrupo.Contains(w.Grupo)).ToList(); 
                }
                catch (Exception e)
                {
                    repo.CancelarTransacao();

                    throw new Exception("Não foi possível carregar os parâmetros do sistema.", e);
                }
            }

            return retorno;
        }

        /// <summary>
        /// Metodo que verifica se os parametros forma configurados
        /// </summary>
        public Boolean ValidarParametros(IList<short> plistaGrupo)
        {
            using (var repo = new ParametroSistemaRepositorio())
            {
                try
                {
                    // The loop returns false at the first parameter with a null or empty Valor; if
                    // every Valor is filled or no group matches, the method returns true.
                    foreach (var parametro in repo.ObterTodos().Where(w => plistaGrupo.Contains(w.Grupo)).ToList())
                    {
                        if (String.IsNullOrEmpty(parametro.Valor)) return false;
                    }
                }
                catch (Exception e)
                {
                    repo.CancelarTransacao();

                    throw new Exception("Não foi possível validar os parâmetros do sistema.", e);
                }
            }

            return true;
        }
    }
}
