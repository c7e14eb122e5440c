/*
 * Recreates the stored procedure uspSetorCotaUnica and runs it for a date range, leaving its
 * results in the table TBCOTAUNICA with an index. The steps are ordered: the procedure fills
 * TBCOTAUNICA through SELECT INTO, which fails if the table already exists, so the table is
 * dropped before the exec, and the index can only be built after the exec creates the table. Every
 * command passes commandTimeout 0, which SqlCommand treats as no time limit.
 */
using System;
using System.Data.SqlClient;
using Dapper;

namespace JALTENOR.AR.DAL
{
    /// <summary>
    /// Holds no state. All work goes through the connection of the shared Database instance.
    /// </summary>
    public class CotaUnicaDAO
    {
        /// <summary>
        /// The procedure copies qualifying movement rows joined to DEBITO, with a start position
        /// and length taken from VENCIMENTO.nrSetor and VENCIMENTO.nrParcela. A cursor then fills
        /// nrSetor for each row whose position is positive: dynamic SQL reads dsIdentificacaoCampo
        /// from nmTabela, zero-pads it to vlTamanhoCB, and cuts the slice. For example, '12345'
        /// with size 10 becomes '0000012345', and position 6 with length 3 gives 123. A null field
        /// yields 0. The slice is converted implicitly to smallint, so it must be numeric text
        /// within that range.
        /// </summary>
        public void GerarProcedureCotaUnica(DateTime DataInicial,
                                            DateTime DataFinal)
        {
            string Texto = "";
            // Dropping any previous copy first lets the following CREATE PROCEDURE succeed on
            // repeated calls.
            Texto = " IF EXISTS (SELECT name FROM sysobjects\r\n                         WHERE name = 'uspSetorCotaUnica' AND type = 'P')\r\n                         DROP PROCEDURE uspSetorCotaUnica";
            Database.Instancia().Conexao.Execute(Texto, null, null, 0);
            Texto = " CREATE PROCEDURE uspSetorCotaUnica( \r\n                           @glbDtInicial  as varchar(10)='',\r\n                           @glbDtFinal  as varchar(10)='')\r\n                    AS \r\n                    BEGIN\r\n                    declare @nrSetor smallint\r\n                    declare @nrPosicaoInicial as smallint\r\n                    declare @vlTamanho as smallint\r\n                    declare @nmTabela as  varchar(max)\r\n                    declare @dsIdentificacaoCampo as  varchar(max)\r\n                    declare @vlConteudoCampo as  varchar(max)\r\n                    declare @vlTamanhoCB as smallint\r\n                    declare @query as nvarchar(max)\r\n                    declare @temp as smallint\r\n                    declare @cdtipoCadastro smallint\r\n                    declare @nrcadastro as decimal(15)\r\n                    SET NOCOUNT ON\r\n                    SELECT DISTINCT X.*, 0 nrSetor,D.nrNossoNumero\r\n                                , vmc.cdtipocadastro, vmc.nrcadastro, vmc.dtAnoDebito, vmc.cdDivida, vmc.cdSubDivida, vmc.nrParcela,idMovimentoContabilPrincipal\r\n                    INTO TBCOTAUNICA\r\n                                    FROM DATAVIEW_MOVIMENTOCONTABIL vmc\r\n                                    inner join DEBITO D\r\n                                    on D.cdTipoCadastro=vmc.cdTipoCadastro \r\n                                    and D.nrCadastro=vmc.nrCadastro \r\n                                    and D.dtAnoDebito =vmc.dtAnoDebito \r\n                                    and D.cdDivida =vmc.cdDivida \r\n                                    and D.cdSubDivida =vmc.cdSubDivida \r\n                                    and D.nrParcela =vmc.nrParcela           \r\n                                    OUTER APPLY (SELECT  Vencimento.nrSetor nrPosicaoInicial,  Vencimento.nrParcela vlTamanho, \r\n                                    CampoBoletim.nmTabela, CampoBoletim.dsIdentificacaoCampo, CampoBoletim.vlTamanhoCampo vlTamanhoCB \r\n                                    FROM VENCIMENTO INNER JOIN CampoBoletim \r\n                                    ON Vencimento.dtAnoDebito = CampoBoletim.nrCampoBoletim \r\n                                    AND Vencimento.cdTipoCadastro = CampoBoletim.cdTipoCadastro \r\n                                    AND Vencimento.cdTipoCadastro =  d.cdTipoCadastro\r\n                                    AND Vencimento.cdDivida =  d.cdDivida\r\n                                    AND Vencimento.dtAnoDebito < 1000) X\r\n                                    WHERE vmc.cdTipoMovimento = 1\r\n                                    and vmc.stMovimento IN (1, 5, 9)                                    \r\n                                    and (vmc.cdTipoOperacao = 22 or (vmc.cdTipoOperacao = 12 and vmc.cdTipoHistorico <> 22))\r\n                                    and vmc.dtContabil between @glbDtInicial and @glbDtFinal\r\n                                    and vmc.inEstorno=0\r\n                                    and vmc.vlOperacao > 0\r\n                                    and vmc.cdTipoValor IN (1,2,3,4,9)\r\n                                    and    vmc.inReparcelamento = 'N'\r\n                                    and vmc.cdTipoHistorico=2\t\t\t \r\n                    DECLARE S_CURSOR CURSOR FOR\r\n                    SELECT cdTipoCadastro, nrCadastro, nrPosicaoInicial, vlTamanho,nmTabela,dsIdentificacaoCampo,vlTamanhoCB, NRSETOR \r\n                    FROM TBCOTAUNICA \r\n                    WHERE COALESCE(nrPosicaoInicial,0)>0\r\n                    FOR UPDATE OF NRSETOR\r\n                    OPEN S_CURSOR\r\n                    FETCH NEXT FROM S_CURSOR\r\n                    INTO @cdTipoCadastro, @nrCadastro,@nrPosicaoInicial, @vlTamanho,@nmTabela,@dsIdentificacaoCampo,@vlTamanhoCB, @NRSETOR\r\n                    WHILE (@@FETCH_STATUS = 0)\r\n                    BEGIN\r\n                    IF @nrPosicaoInicial IS NOT NULL AND @nrPosicaoInicial>0\r\n                    BEGIN\r\n                        set @query='SELECT @vlConteudoCampoOUT= '+ @dsIdentificacaoCampo\r\n                        +' FROM ' + @nmTabela\r\n                        + ' WHERE cdTipoCadastro=' +  CONVERT(VARCHAR,@cdTipoCadastro )\r\n                        + ' AND nrCadastro=' +  CONVERT(VARCHAR,@nrCadastro )\r\n                        exec sp_executesql @query,N'@vlConteudoCampoOUT nvarchar(25) OUTPUT' ,@vlConteudoCampoOUT = @vlConteudoCampo OUTPUT\r\n                        if @vlConteudoCampo is null \r\n                            set @temp= 0\r\n                        else\r\n                            set @temp= substring(right(replicate('0',@vlTamanhoCB-len(@vlConteudoCampo))+ CONVERT(VARCHAR,@vlConteudoCampo),@vlTamanhoCB), @nrPosicaoInicial, @vlTamanho)\r\n                        UPDATE TBCOTAUNICA SET nrSetor = @TEMP WHERE CURRENT OF S_CURSOR\r\n                    END   \r\n                        FETCH NEXT FROM S_CURSOR\r\n                        INTO @cdTipoCadastro, @nrCadastro,@nrPosicaoInicial, @vlTamanho,@nmTabela,@dsIdentificacaoCampo,@vlTamanhoCB, @NRSETOR\r\n                    END\r\n                    CLOSE S_CURSOR\r\n                    DEALLOCATE S_CURSOR\r\n                    SET NOCOUNT OFF\r\n                    END ";
            Database.Instancia().Conexao.Execute(Texto, null, null, 0);
            Texto = " IF EXISTS (SELECT * FROM sys.objects \r\n                     WHERE object_id = OBJECT_ID(N'[dbo].[TBCOTAUNICA]') AND type in (N'U'))\r\n                     DROP TABLE TBCOTAUNICA";
            Database.Instancia().Conexao.Execute(Texto, null, null, 0);
            // The dates go in as yyyy-MM-dd strings into the varchar(10) parameters, which the
            // procedure compares against dtContabil with BETWEEN, inclusive on both ends.
            Texto = " exec uspSetorCotaUnica '" + DataInicial.ToString("yyyy-MM-dd") + "','" + DataFinal.ToString("yyyy-MM-dd") + "'";
            Database.Instancia().Conexao.Execute(Texto, null, null, 0);
            // Indexes the column IDMOVIMENTOCONTABILPRINCIPAL, which the procedure copied from the
            // movement view. This only works after the exec above has created the table.
            Texto = " create index tbcotaunica_ix ON tbcotaunica(IDMOVIMENTOCONTABILPRINCIPAL) ";
            Database.Instancia().Conexao.Execute(Texto, null, null, 0);
        }

    }
}
