using System.Collections.Generic;
using System.Data;
using System.Linq;
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.eSocial.Utils;
using NLog;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    /// <summary>
    /// Classe responsável por persistir parâmetros do evento S-1005 da tabela "TABELA DE ESTABELECIMENTOS, OBRAS
    /// OU UNIDADES DE ÓRGÃOS PÚBLICOS".
    /// </summary>
    public partial class DAOS1005 : DAOEventosTabelaGP
    {
        /// <summary>
        /// Lista as filiais a serem enviadas em um evento S-1005, removendo filiais por inscrição. 
        /// Regra sobre Exc0036/Reg0061:
        /// Caso a consulta retorne múltiplas filiais com a mesma inscrição, utilizar a filial com CD_FILIAL = MIN(CD_FILIAL);
        /// Caso a inscrição corresponda ao CNPJ da matriz, utilizar os dados com EH_FILIAL_MATRIZ = S, mesmo que CD_FILIAL não seja o MIN(CD_FILIAL);
        /// S1005#367 
        /// </summary>
        /// <param name="todasFiliais">Todas as filiais disponíveis para envio no eSocial</param>
        /// <returns>Retorna a lista de filiais que será utilizada para o envio do evento S-1005</returns>
        private static List<dynamic> ObterFiliaisParaEnviarESocial(List<dynamic> todasFiliais)
        {
            List<dynamic> filiaisFiltradas = new List<dynamic>();
            dynamic filialMatriz = null;

            // Obter a filial que é a matriz, caso ela exista na lista de filiais
            foreach (var filial in todasFiliais)
            {
                // If several branches are flagged as head office, the last one in the list wins.
                // The others sharing its registration number are still dropped.
                if (filial.EhFilialMatriz)
                {
                    filialMatriz = filial;
                }
            }

            // This removal also drops the head office itself from the caller's list, so it is not
            // added a second time through the grouping. The caller's list is changed in place and
            // stays changed after return.
            if (filialMatriz != null)
            {
                // Incluir a filial matriz na lista de filiais a serem enviadas
                filiaisFiltradas.Add(filialMatriz);

                // Remover da lista de filiais por inscrição a inscrição que seja do CNPJ da filial matriz caso ela exista
                todasFiliais.RemoveAll(f => f.NrInscricaoFilial == filialMatriz.NrInscricaoFilial);
            }

            // Agrupar as filiais por inscrição, deixando apenas a filial com o menor CD_FILIAL de cada inscrição.
            var gruposPorInscricao = todasFiliais
                .GroupBy(p => p.NrInscricaoFilial)
                .Select(g => new
                {
                    Inscricao = g.Key,
                    Filiais = g.ToList()
                });

            // Para cada inscrição, obter a filial com o menor CD_FILIAL e adicioná-la na lista de filiais a serem enviadas.
            foreach (var infoPorInscricao in gruposPorInscricao)
            {
                // Groups are never empty, so First does not throw. Ties on cdfilial keep the
                // earliest in the list, since OrderBy is stable.
                var filial = infoPorInscricao.Filiais.OrderBy(f => f.cdfilial).First();

                if (filial != null)
                {
                    filiaisFiltradas.Add(filial);
                }
            }

            // The head office comes first, then one branch per registration number, in order of
            // each number's first appearance. An empty input gives an empty list.
            return filiaisFiltradas;
        }
    }
}
