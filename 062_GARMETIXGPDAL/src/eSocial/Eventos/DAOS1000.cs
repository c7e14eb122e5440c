/*
 * Builds the content of an eSocial S-1000 employer information event for one company as nested
 * dynamic objects, which are returned in a one-element list. ObterDadosEvento fills the header
 * parts, then branches on the operation: inclusion and change add infoEmpregador (validity period
 * plus registration data), while exclusion adds only a validity period starting now.
 * ObterInfoCadastro reads the company row from EMPRESA and then attaches exemption, contact,
 * international organization, software house and complementary blocks, each built separately.
 * Lookup codes are read from tables in the database named by Conexoes.ConexaoGPG, while company
 * data uses the connection returned for cdEmpresa.
 */
using System;
using System.Collections.Generic;
using GARMETIX.eSocial.DAL;
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.AcessoDados.ConnFactory;
using System.Linq;
using Dapper;
using System.Text;
using GARMETIX.GP.Utils;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
  public class  DAOS1000 : DAOEventosTabelaGP
    {
        public DAOS1000(IConexoesGP conexoes) : base(conexoes)
        {
        }

        /// <summary>
        /// Always returns a list holding exactly one event object; the list shape is kept even
        /// though only one event is produced per key.
        /// </summary>
        public List<object> ObterDadosEvento(ChaveS1000 chave, EnumOperacaoEvento operacao)
        {
            var eventos = new List<object>();
            dynamic infoEvento = new ExpandoCustom();
           
            infoEvento.Id = ObterIdEvento(chave.CdEmpresa);
            infoEvento.ideEvento = ObterIdeEvento(chave.CdEmpresa);
            infoEvento.ideEmpregador = ObterIdeEmpregador(chave.CdEmpresa);
            infoEvento.ideTransmissor = ObterIdeTransmissor();

            // Any operation other than the three handled leaves the event with only its header
            // parts.
            switch (operacao)
            {
                case EnumOperacaoEvento.Inclusao:
                case EnumOperacaoEvento.Alteracao:
                    infoEvento.infoEmpregador = ObterInfoEmpregador(chave);
                    break;
                case EnumOperacaoEvento.Exclusao:
                    // Exclusion takes the start of validity from the current clock, not from
                    // chave.IniValid, so the value changes with the moment the event is built.
                    infoEvento.idePeriodo = ObterIdePeriodo(DateTime.Now);
                    break;                
            }

            eventos.Add(infoEvento);
            return eventos;         
        }

        /// <summary>
        /// Passes DateTime.MaxValue as the marker for an open period, which the two-argument
        /// overload turns into a null fimValid.
        /// </summary>
        private object ObterIdePeriodo(DateTime dataIni)
        {
            return ObterIdePeriodo(dataIni, DateTime.MaxValue);
        }

        private object ObterIdePeriodo(DateTime dataIni, DateTime dataFim)
        {
            dynamic ideTrab = new ExpandoCustom();

            ideTrab.iniValid = dataIni;
            // Only an end date other than DateTime.MaxValue is written; for example, (2020-01-01,
            // MaxValue) gives iniValid 2020-01-01 and fimValid null.
            if (dataFim != DateTime.MaxValue)
                ideTrab.fimValid = dataFim;
            else
                ideTrab.fimValid = null;
        
            return ideTrab;
        }

        private object ObterInfoEmpregador(ChaveS1000 chave)
        {
            dynamic eventos = new ExpandoCustom();

            eventos.idePeriodo = ObterIdePeriodo(chave.IniValid);
            eventos.infoCadastro = ObterInfoCadastro(chave.CdEmpresa);
            return eventos;
        }

        /// <summary>
        /// Requires the company to exist in EMPRESA: SingleOrDefault yields null for no row, and
        /// the field fix-ups below then have nothing to act on, while more than one row makes
        /// SingleOrDefault throw.
        /// </summary>
        public object ObterInfoCadastro(int cdEmpresa)
        {
            dynamic info = new ExpandoCustom();

            StringBuilder sql = new StringBuilder();
            sql.AppendLine(@" SELECT cdEmpresa                                                                                                                                                        as cdEmpresa");
            sql.AppendLine(@"     , nmEmpresa                                                                                                                                                         as nmRazao");
            // Each lookup subquery maps a stored id to its code in the other database; COALESCE
            // turns a missing match or null id into 0, so these columns always come back as
            // integers.
            sql.AppendLine(@"     , COALESCE(CAST((SELECT CD_CLASSIFICACAO FROM " + Conexoes.ConexaoGPG.NomeCompletoBanco + @".dbo.eSocial_CLASSIFICACAO_TRIBUTARIA WHERE PKID = E.cdClassificacaoTributaria) AS INT),0)  as classTrib");
            sql.AppendLine(@"     , cdNaturezaJuridica                                                                                                                                                as natJurid");
            sql.AppendLine(@"     , COALESCE(CAST((SELECT CD_ITEM FROM " + Conexoes.ConexaoGPG.NomeCompletoBanco + @".dbo.eSocial_CampoItem WHERE ID = E.inCooperativa)   AS INT),0)                                      as indCoop ");
            sql.AppendLine(@"     , COALESCE(CAST((SELECT CD_ITEM FROM " + Conexoes.ConexaoGPG.NomeCompletoBanco + @".dbo.eSocial_CampoItem WHERE ID = E.inConstrutora)   AS INT),0)                                      as indConstr ");
            sql.AppendLine(@"     , COALESCE(CAST((SELECT CD_ITEM FROM " + Conexoes.ConexaoGPG.NomeCompletoBanco + @".dbo.eSocial_CampoItem WHERE ID = E.inDesoneraFolha) AS INT),0)                                      as indDesFolha ");
            sql.AppendLine(@"     , COALESCE(CAST((SELECT CD_ITEM FROM " + Conexoes.ConexaoGPG.NomeCompletoBanco + @".dbo.eSocial_CampoItem WHERE ID = E.inRegistroEletronico) AS INT),0)                                 as indOptRegEletron ");
            // Falls back to the registration number formatted to 14 digits when cnpj_efr is null.
            sql.AppendLine(@"     , COALESCE(E.cnpj_efr, Format(e.NrInscricao, '00000000000000')) as cnpjEFR ");
            sql.AppendLine(@"     , 'N'                                                                                                                                                               as indEntEd");
            sql.AppendLine(@"     , 'N'                                                                                                                                                               as indEtt");
            sql.AppendLine(@"     , ''                                                                                                                                                                as nrRegEtt");            
            sql.AppendLine(@" FROM EMPRESA E ");
            sql.AppendLine(@" WHERE cdEmpresa = @cdEmpresa ");       
            
            // The connection is chosen by company, so EMPRESA is read from that company's
            // database.
            using (var conn = Conexoes.ObterConexao(cdEmpresa).Connection)
            {
                conn.Open();
                info = conn.Query<dynamic>(sql.ToString(), new {cdEmpresa = cdEmpresa }).SingleOrDefault();
                // Left-pads with zeros to 14 characters, so a stored "1234" becomes
                // "00000000001234"; values already 14 long are unchanged.
                info.cnpjEFR = info.cnpjEFR.PadLeft(14, '0');
                // For integer values, D2 gives classTrib 1 as "01" and D4 gives natJurid 206 as
                // "0206".
                info.classTrib = String.Format("{0:D2}", info.classTrib);
                info.natJurid = String.Format("{0:D4}", info.natJurid);
            }
                
            // Each following block opens its own connection after the one above has been disposed.
            info.dadosIsencao = ObterDadosIsencao(cdEmpresa);
                
            info.contato = ObterContato(cdEmpresa);
            info.infoOrgInternacional = ObterInfoOrgInternacional();
            info.softwareHouse = ObterSoftwareHouse(cdEmpresa);
            info.infoComplementares = ObterInfoComplementares(cdEmpresa);

            return info;
        }

        /// <summary>
        /// Returns null when the company row has inIsenta other than 1, so a non-exempt company
        /// gets a null dadosIsencao.
        /// </summary>
        private object ObterDadosIsencao(int cdEmpresa)
        {
            dynamic info = new ExpandoCustom();
            StringBuilder sql = new StringBuilder();
           
            sql.AppendLine("  SELECT ");
            sql.AppendLine("    CONCAT( ");
            // CONCAT joins the code and the description of the same lookup row; CONCAT treats a
            // null part as empty, so an unmatched id yields an empty string rather than null.
            sql.AppendLine("      (SELECT CD_ITEM FROM " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.eSocial_CampoItem WHERE ID = E.cdSiglaMinisterio), ");
            sql.AppendLine("      (SELECT DS_ITEM FROM " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.eSocial_CampoItem WHERE ID = E.cdSiglaMinisterio) ");
            sql.AppendLine("    ) ");
            sql.AppendLine("  as ideMinLei ");
            sql.AppendLine(@" ,cdSiglaMinisterio         as cdSiglaMinisterio");
            sql.AppendLine(@" ,nrCertificado             as nrCertif");
            sql.AppendLine(@" ,dtEmissaoCertificado      as dtEmisCertif");
            sql.AppendLine(@" ,dtValidadeCertificado     as dtVencCertif");
            sql.AppendLine(@" ,nrProtocoloRenovacao      as nrProtRenov");
            sql.AppendLine(@" ,dtRenovacao               as dtProtRenov");
            sql.AppendLine(@" ,dtPublicacao              as dtDou");
            sql.AppendLine(@" ,nrPaginaDOU               as pagDou");
            sql.AppendLine(@" FROM EMPRESA E");            
            sql.AppendLine(@" WHERE cdEmpresa = @cdEmpresa ");
            sql.AppendLine(@" AND inIsenta = 1");
           
            using (var conn = Conexoes.ObterConexao(cdEmpresa).Connection)
            {
                conn.Open();
                info = conn.Query<dynamic>(sql.ToString(), new { cdEmpresa = cdEmpresa }).SingleOrDefault();
                
            }

            return info;
        }

        /// <summary>
        /// Returns null when no responsible row is found, otherwise an object with name, CPF,
        /// phones and e-mail.
        /// </summary>
        private object ObterContato(int cdEmpresa)
        {
            dynamic info = new ExpandoCustom();
            StringBuilder sql = new StringBuilder();
                       
            sql.AppendLine("  SELECT nmResponsavel              ");
            // STR right-aligns the number in 14 characters and LTRIM drops the leading spaces, so
            // 12345678901 becomes "12345678901" with no zero padding.
            sql.AppendLine(" ,LTRIM(STR(nrCPF, 14, 0)) as nrCPF ");
            sql.AppendLine(" ,dsEmailRespons                    ");
            sql.AppendLine(" ,nrDDDCelular                      ");
            sql.AppendLine(" ,nrFoneCelular                     ");
            sql.AppendLine(" ,nrDDDRespons                      ");
            sql.AppendLine(" ,nrFoneRespons                     ");
            sql.AppendLine(" FROM Responsavel                   ");
            // The query takes no company parameter; it relies on the per-company connection, and
            // more than one row with this process code makes SingleOrDefault throw.
            sql.AppendLine(" WHERE cdProcesso = 7               ");

            using (var conn = Conexoes.ObterConexao(cdEmpresa).Connection)
            {
                conn.Open();
                dynamic c = conn.Query<dynamic>(sql.ToString()).SingleOrDefault();
                
                if (c != null)
                {
                    info.nmCtt = c.nmResponsavel;
                    info.cpfCtt = c.nrCPF;

                    // Both phones start empty so that a missing area code or number still leaves a
                    // string to append to.
                    info.foneFixo = "";
                    info.foneCel = "";

                    if (!String.IsNullOrWhiteSpace(c.nrDDDRespons))
                    {
                        info.foneFixo = c.nrDDDRespons;
                    }

                    if (!String.IsNullOrWhiteSpace(c.nrFoneRespons))
                    {
                        // The fixed phone is area code followed by number, for example "11" and
                        // "33334444" give "1133334444"; a number without area code gives just the
                        // number.
                        info.foneFixo = info.foneFixo + c.nrFoneRespons;
                    }

                    if (!String.IsNullOrWhiteSpace(c.nrDDDCelular))
                    {
                        info.foneCel = c.nrDDDCelular;
                    }

                    if (!String.IsNullOrWhiteSpace(c.nrFoneCelular))
                    {
                        // The mobile phone is built the same way from the mobile area code and
                        // number.
                        info.foneCel = info.foneCel + c.nrFoneCelular;
                    }

                    info.email = c.dsEmailRespons;
                }
                else
                {
                    info = null;
                }
            }

            return info;
        }

        private object ObterInfoOrgInternacional()
        {
            dynamic info = new ExpandoCustom();
            info.indAcordoIsenMulta = int.MinValue; // Acordo internacional isenta multas
            return info;
        }

        /// <summary>
        /// Returns a one-element list whose values are fixed and identical for every company.
        /// </summary>
        private List<object> ObterSoftwareHouse(int cdEmpresa)
        {
            List<object> dados = new List<object>();
            dynamic soft = new ExpandoCustom();
            soft.cnpjSoftHouse = "00000000000000";
            soft.nmRazao = "EXEMPLO SISTEMAS LTDA";
            soft.nmCont = "Fulano de Tal";
            soft.telefone = "0000000000";
            soft.email = "contato@softwarehouse.example";
            dados.Add(soft);

            return dados;
        }

        /// <summary>
        /// Every company gets situacaoPJ with indSitPJ set to 0; nothing is read from the database.
        /// </summary>
        private object ObterInfoComplementares(int cdEmpresa)
        {
            dynamic info = new ExpandoCustom();
            info.situacaoPJ = new ExpandoCustom();
            info.situacaoPJ.indSitPJ = 0;

            return info;
        }


    }
}
