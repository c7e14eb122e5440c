/*
 * Reads one employee contract's data from the company database chosen by cdEmpresa: the
 * remuneration indicator, social security and labour regime types, worker category and CBO code of
 * the job. It returns the first matching row as a dynamic object, or null when none matches.
 */
using Dapper;
using GARMETIX.eSocial.GP.DAL;
using System;
using System.Data;
using System.Data.SqlClient;
using System.Linq;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    public partial class DAOS2306 : DAOEventosNaoPeriodicosGP
    {


        private Object ObterDadosMandElet(int cdEmpresa, int cdMatricula, int sqContrato)
        {
            // The category table sits in another database, so its name is put into the SQL text,
            // while matricula and contract stay parameters. LEFT JOINs keep the employee row when
            // a link is missing, leaving those columns null. cboCargo pads the group code to four
            // digits and the code to two, so 2521 and 5 give "252105".
            string cmd = $@"SELECT 
                                            cdMatricula, 
                                            SqContrato, 
                                            indRemunCargo, 
                                            V.tpINSS tpRegPrev ,
                                            V.tpRegimeContrato tpRegTrab, ECT.CD_CATEGORIA_TRABALHADOR, 
                                            CONCAT(FORMAT(C.cdGrupoCboCargo, '0000'), FORMAT(C.cdCboCargo, '00')) as cboCargo
                                          FROM FUNCIONARIO F 
                                            LEFT JOIN VINCULOEMPREGATICIO V ON V.CdVinculoEmpregaticio = F.CdVinculoEmpregaticio
                                            LEFT JOIN {Conexoes.ConexaoGPG.NomeCompletoBanco}.dbo.eSocial_Categoria_Trabalhador ECT ON ECT.PKID = v.cdCategoriaTrabalhador_eSocial
                                            LEFT JOIN CARGO C ON C.CdCargo = F.CdCargo
                                          WHERE F.cdMatricula = @cdMatricula 
                                            AND F.sqContrato = @sqContrato";
            using (IDbConnection conn = Conexoes.ObterConexao(cdEmpresa).Connection)
            {
                conn.Open();
                var prms = new { cdMatricula = cdMatricula, sqContrato = sqContrato };
                var dados = conn.Query<dynamic>(cmd, prms).ToList();

                // If several rows match, only the first is used.
                if (dados.Count > 0)
                    return dados.First();

            }

            return null;
        }




    }
}
