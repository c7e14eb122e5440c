' Reads the start-of-validity date and update code of cargo acts from MovimentoAtoLegalTabela.
' Open limits the read to the cargo codes passed in. BuscarListaDataInicioValidade runs the same
' selection for all cargos. Both use a fresh "GP" connection through Dapper.
Imports Torravo.AdmDados.Common.DAO
Imports System.Data.SqlClient
Imports Dapper

Namespace Contratacao
Public Class MovimentoAtoLegalTabelaDAO
    Inherits AbstractDAO(Of MovimentoAtoLegalTabela)


    ''' <summary>
    ''' Params(0) must be a List(Of String) of cargo codes. Duplicates are removed, and the codes
    ''' are joined with commas and placed verbatim in the IN list, so each must already be a valid
    ''' SQL value; for example, {"10","12","10"} becomes "IN(10,12)".
    ''' </summary>
    Public Overrides Function Open(Optional Params As Object = Nothing) As System.Collections.Generic.List(Of MovimentoAtoLegalTabela)
        Dim listaCargoStr As New List(Of String)
        Dim listaCargoStrWhere As String

        listaCargoStr = Params(0)
        listaCargoStrWhere = String.Join(",", listaCargoStr.Distinct)

        Dim registros As New List(Of MovimentoAtoLegalTabela)

        ' Reads only the first movement (SqMovimento <= 1) of type 7 on table 1.
        ' CdAtualizacaoCargo comes back null when DORVOLIXAtualizacaoAtoPessoal has no row for the
        ' act.
        Dim sql = "
                -- Select Adicional 3 - Busca Data de Vigencia do Cargo
                -- Busca todos os cargos, filtra por cdChave = cdCargo no linq
                SELECT 
	                MAT.DtInicioValidade		as DtInicioValidade,
	                TCAP.cdAtualizacaoCargo		as CdAtualizacaoCargo, 
	                MAT.cdChave					as CdCargo 
                FROM  MovimentoAtoLegalTabela MAT 
	                LEFT JOIN DORVOLIXAtualizacaoAtoPessoal TCAP ON (TCAP.CdAtoPessoal = MAT.cdAtoPessoal) -- se não vier, gerar crítica?
                WHERE cdTabela = 1				-- TipoTabela 1 = Cargo
	                AND cdTipoMovimentoAto = 7	-- ATOTIPOMOVIMENTO = 7 (Cargo/Funcao)
	                AND SqMovimento <= 1		
 
                    "

        ' An empty list would produce an invalid "IN()", so the always-false "1 = 2" is appended
        ' instead and the query returns no rows.
        If listaCargoStrWhere.Length > 0 Then
            sql = sql & " And cdChave IN(" & listaCargoStrWhere & ") "
        Else
            sql = sql & " And 1 = 2  "
        End If

        Using DB As New SqlConnection(Utils.ObterStringConexaoParaDapper(Me.GetConnection("GP")))
            registros = DB.Query(Of MovimentoAtoLegalTabela)(sql)
        End Using

        Return registros
    End Function


    ''' <summary>
    ''' Same selection as Open but without the cdChave filter, so every cargo with a first type-7
    ''' movement on table 1 is returned.
    ''' </summary>
    Public Function BuscarListaDataInicioValidade() As List(Of MovimentoAtoLegalTabela)
        Dim lista As New List(Of MovimentoAtoLegalTabela)
        Dim sql As String

        sql = "
                            SELECT 
	                            MAT.DtInicioValidade		as DtInicioValidade,
	                            TCAP.cdAtualizacaoCargo		as CdAtualizacaoCargo, 
	                            MAT.cdChave					as CdCargo 
                            FROM  MovimentoAtoLegalTabela MAT 
	                            LEFT JOIN DORVOLIXAtualizacaoAtoPessoal TCAP ON (TCAP.CdAtoPessoal = MAT.cdAtoPessoal) -- se não vier, gerar crítica?
                            WHERE cdTabela = 1				-- TipoTabela 1 = Cargo
	                            AND cdTipoMovimentoAto = 7	-- ATOTIPOMOVIMENTO = 7 (Cargo/Funcao)
	                            AND SqMovimento <= 1		-- Min
                        "

        Using DB As New SqlConnection(Utils.ObterStringConexaoParaDapper(Me.GetConnection("GP")))
            lista = DB.Query(Of MovimentoAtoLegalTabela)(sql)
        End Using

        Return lista

    End Function


End Class
End Namespace
