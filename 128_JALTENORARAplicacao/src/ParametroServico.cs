/*
 * Reads and updates system parameters identified by group and key. ListarParametros filters every
 * stored parameter by a list of groups and maps the matches to DTOs. SalvarParametros opens one
 * repository and sends each DTO to alterarParametro, which finds the stored entry and overwrites
 * its value.
 */
using System.Collections.Generic;
using System.Linq;
using JALTENOR.AR.Dominio;
using JALTENOR.AR.Repositorio;

namespace JALTENOR.AR.Aplicacao
{    
    public class ParametroServico
    {
        public static IEnumerable<ParametroSistemaDTO> ListarParametros(IList<short> plistaGrupo)
        {
            using (var parametroSistemaRepositorio = new ParametroSistemaRepositorio())
            {
                // An empty group list gives an empty result, and a group listed twice does not
                // duplicate rows.
                var query = parametroSistemaRepositorio.ObterTodos().Where(w => plistaGrupo.Contains(w.Grupo));

                var rt = new List<ParametroSistemaDTO>();

                foreach (var parametro in query)
                {
                    rt.Add(new ParametroSistemaDTO()
                    {
                        GRUPO = parametro.Grupo,
                        CHAVE = parametro.Chave,
                        VALOR = parametro.Valor
                    });
                }

                // rt is fully built before the repository is disposed.
                return rt;
            }
        }

        public static void SalvarParametros(IEnumerable<ParametroSistemaDTO> parametros)
        {
            using (var parametroSistemaRepositorio = new ParametroSistemaRepositorio())
            {
                foreach (ParametroSistemaDTO parametro in parametros)
                {
                    alterarParametro(parametro, parametroSistemaRepositorio);
                }
            }
        }

        private static void alterarParametro(ParametroSistemaDTO parametro, ParametroSistemaRepositorio repo)
        {
            // Each call reloads all parameters and takes the first match; with no match the next
            // line throws.
            ParametroSistema parametroSistema = repo.ObterTodos().ToList().Where(x => x.Grupo == parametro.GRUPO && x.Chave == parametro.CHAVE).FirstOrDefault();

            parametroSistema.Valor = parametro.VALOR;

            repo.Atualizar(parametroSistema);
        }

    }
}
