/*
 * Reads worker data for the S-2300 event. One helper copies a record's internship fields into a
 * new ExpandoCustom object. The other looks up a company's employee by registration number and
 * contract sequence, joining the employee, employment link, eSocial category and job title tables.
 * It returns the first matching row, or null when nothing matches.
 */
using Dapper;
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.GP.AcessoDados;
using GARMETIX.GP.Utils;
using System;
using System.Data;
using System.Linq;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    // Arquivo DAO de persitência de dados relativo a eventos “S-2300 - Trabalhador Sem Vínculo de Emprego/Estatutário”

    public partial class DAOS2300 : GARMETIX.eSocial.GP.DAL.DAOEventosNaoPeriodicosGP
    {
        /// <summary>
        /// Copies the five internship fields from the given record without checking them.
        /// </summary>
        private dynamic ObterInfoEstagiario(dynamic dados)
        {
            dynamic infoMV = new ExpandoCustom();

            infoMV.natEstagio = dados.natEstagio;
            infoMV.nivEstagio = dados.nivEstagio;

            infoMV.areaAtuacao = dados.areaAtuacao;
            infoMV.nrApol = dados.nrApol;

            infoMV.dtPrevTerm = dados.dtPrevTerm;

            return infoMV;
        }

        private dynamic ObterDadosMandElet(int cdEmpresa, int cdMatricula, int sqContrato)
        {
            // {0} takes the GPG database's full name, so the category table is read from that
            // database. cboCargo joins group 1234 and code 5 into "123405".
            string sQuery = String.Format(@"SELECT cdMatricula, SqContrato, indRemunCargo, V.tpINSS tpRegPrev ,
V.tpRegimeContrato tpRegTrab, ECT.CD_CATEGORIA_TRABALHADOR, 
CONCAT(FORMAT(C.cdGrupoCboCargo, '0000'), FORMAT(C.cdCboCargo, '00')) as cboCargo
FROM FUNCIONARIO F LEFT JOIN VINCULOEMPREGATICIO V ON V.CdVinculoEmpregaticio = F.CdVinculoEmpregaticio
LEFT JOIN {0}.dbo.eSocial_Categoria_Trabalhador ECT ON ECT.PKID = v.cdCategoriaTrabalhador_eSocial
LEFT JOIN CARGO C ON C.CdCargo = F.CdCargo
WHERE F.cdMatricula = @cdMatricula AND F.sqContrato = @sqContrato", Conexoes.ConexaoGPG.NomeCompletoBanco);

            // The connection comes from the given company's database.
            using (IDbConnection conexao = Conexoes.ObterConexao(cdEmpresa).Connection)
            {
                conexao.Open();
                var parametrosSelect = new
                {
                    cdMatricula,
                    sqContrato
                };

                var servidor = conexao.Query(sQuery, parametrosSelect).AsList();
                // If there are several rows, the first one is used.
                if (servidor.Count > 0)
                    return servidor.First();
            }

            return null;
        }
    }
}
