' Reads positions from the CARGO table into Cargo objects through Dapper. Open lists every
' position code and description on the "GP" connection. ObterCargoSemAtoLegal takes a period,
' builds one large SQL statement from the period bounds and clsBO_ParametrosSistema.NomeFisicoDB,
' and runs it on the "GPG" connection. It returns each position held in that period by an employee
' who passes the situation, admission, termination, lotação, legal-act and position-type filters.
' Each method opens and disposes its own connection, so the two share no state and can be called
' in any order.
Imports System.Data.SqlClient
Imports Dapper
Imports SULibrary
Imports Torravo.AdmDados.Common.DAO

Namespace GPComum
Public Class CargoDAO
    Inherits AbstractDAO(Of Cargo)

    ''' <summary>
    ''' Ignores Params and returns every CARGO row with no filter or ordering, so rows come in
    ''' whatever order the server gives. Dapper fills the Cargo members whose names match cdCargo
    ''' and DsCargo without regard to case.
    ''' </summary>
    Public Overrides Function Open(Optional ByVal Params As Object = Nothing) As List(Of Cargo)

        Dim _sql As New System.Text.StringBuilder()

        _sql.AppendLine(" SELECT cdCargo            ")
        _sql.AppendLine("       ,DsCargo            ")
        _sql.AppendLine("  FROM  CARGO              ")


        ' Query buffers every row by default before it returns, so the list is complete when Using
        ' disposes the connection on the way out of Return. An empty table gives an empty list,
        ' not Nothing.
        Using _connection = New SqlConnection(Utils.ObterStringConexaoParaDapper(GetConnection("GP")))
            Return _connection.Query(Of Cargo)(_sql.ToString())
        End Using

    End Function
    'FAT-12495 Alterar consulta de cargos sem ato legal de nível superior sem enquadramento no quadro de cargos.
    Public Function ObterCargoSemAtoLegal(ByVal dataInicio As DateTime, ByVal dataFim As DateTime) As List(Of Cargo)
        ' This empty list is always replaced by the query result. It only gives the variable a
        ' value before the Using block.
        Dim lstCargo As New List(Of Cargo)
        ' Every table in the statement is written as NomeFisicoDB.dbo.TABLE, so it reads the
        ' database named by that parameter whatever database the GPG connection opens on.
        ' FUNCIONARIO is joined to FICHAFINANCEIRAHEADER by matricula and contract. CARGO and
        ' LOTACAO are added through comma joins whose links sit in the WHERE clause.
        Dim _sql As String
        ' Each bound is turned into text and pasted between single quotes in the SQL. dataInicio
        ' is compared with DTRESCISAO and DTINICIOVALIDADE, and dataFim with DT_HISTORICO and
        ' DTADMISSAO.
        Dim strDataInicio = SUControls.Utils.BuscarStringDataSQL(dataInicio)
        Dim strDataFim = SUControls.Utils.BuscarStringDataSQL(dataFim)

        ' Each position is joined to a single QUADRO_VAGAS row: the newest by DT_HISTORICO among
        ' its rows dated on or before dataFim, so a position whose rows all fall after dataFim
        ' drops out. An employee counts when its situation is 1, 2 or 3 and it was admitted by
        ' dataFim. It must not have been terminated before dataInicio; termination on dataInicio
        ' still counts. Its position must be absent from MOVIMENTOATOLEGALTABELA rows with
        ' CDTABELA 1 and type 7, and not of a type mapped to CDTPCARGOTC 9. It must also have no
        ' same-position act mapped to CDATUALIZACAOCARGO 1 or 2 whose validity starts after
        ' dataInicio.
        _sql = " 
                                SELECT DISTINCT
                                        CARGO.CDCARGO,
                                        CARGO.DSCARGO
                                FROM " & JALTENOR.AR.Transmissao.clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.FUNCIONARIO
                                        INNER JOIN " & JALTENOR.AR.Transmissao.clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.FICHAFINANCEIRAHEADER AS FFH ON(FFH.CDMATRICULA = FUNCIONARIO.CDMATRICULA
                                                                                AND FFH.SQCONTRATO = FUNCIONARIO.SQCONTRATO),
                                        " & JALTENOR.AR.Transmissao.clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.CARGO
                                        INNER JOIN " & JALTENOR.AR.Transmissao.clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.QUADRO_VAGAS AS QVV ON QVV.ID =
                                (
                                    SELECT TOP 1 QV.ID
                                    FROM " & JALTENOR.AR.Transmissao.clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.CARGO AS CG
                                            INNER JOIN " & JALTENOR.AR.Transmissao.clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.QUADRO_VAGAS AS QV ON QV.IDF_CARGO = CG.ID
                                            LEFT JOIN " & JALTENOR.AR.Transmissao.clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.MOVIMENTOATOLEGALTABELA AS MOV ON MOV.ID = QV.IDF_MOV_ATO_LEGAL_TAB
                                    WHERE CG.CDCARGO = CARGO.CDCARGO
                                          AND QV.DT_HISTORICO <= '" & strDataFim & "'
                                    ORDER BY QV.DT_HISTORICO DESC
                                )
                                        LEFT JOIN " & JALTENOR.AR.Transmissao.clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.MOVIMENTOATOLEGALTABELA AS MOVV ON MOVV.ID = QVV.IDF_MOV_ATO_LEGAL_TAB,
                                        " & JALTENOR.AR.Transmissao.clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.LOTACAO
                                WHERE " & JALTENOR.AR.Transmissao.clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.FUNCIONARIO.CDCARGO NOT IN
                                (
                                    SELECT DISTINCT
                                            CDCHAVE
                                    FROM " & JALTENOR.AR.Transmissao.clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.MOVIMENTOATOLEGALTABELA
                                    WHERE CDTABELA = 1
                                          AND CDTIPOMOVIMENTOATO = 7
                                )
                                        AND FUNCIONARIO.CDCARGO = CARGO.CDCARGO
                                        AND FUNCIONARIO.CDLOCAL = LOTACAO.CDLOCAL
                                        AND (FUNCIONARIO.DTRESCISAO IS NULL
                                            OR FUNCIONARIO.DTRESCISAO >= '" & strDataInicio & "')
                                        AND LOTACAO.CDORGANOGRAMA = (SELECT CDORGANOGRAMA FROM " & JALTENOR.AR.Transmissao.clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.EMPRESA)
                                        AND FFH.DTADMISSAO <= '" & strDataFim & "'
                                        AND FUNCIONARIO.INSITUACAOFUNCIONAL IN(1, 2, 3)
                                        AND CARGO.CDCARGO NOT IN
                                (
                                    SELECT CDCARGO
                                    FROM " & JALTENOR.AR.Transmissao.clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.CARGO
                                    WHERE TPCARGO IN
                                    (
                                        SELECT CDTPCARGO
                                        FROM " & JALTENOR.AR.Transmissao.clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.TCSCTIPOCARGOTC
                                        WHERE CDTPCARGOTC = 9
                                    )
                                )
                                        AND NOT EXISTS
                                (
                                    SELECT TOP 1 *
                                    FROM " & JALTENOR.AR.Transmissao.clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.MOVIMENTOATOLEGAL
                                    WHERE CDATOPESSOAL NOT IN
                                    (
                                        SELECT CDATOPESSOAL
                                        FROM " & JALTENOR.AR.Transmissao.clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.TCSCATUALIZACAOATOPESSOAL
                                        WHERE CDATUALIZACAOCARGO = 3
                                    )
                                            AND DTINICIOVALIDADE < '" & strDataInicio & "'
                                            AND CDATOPESSOAL IN
                                    (
                                        SELECT CDATOPESSOAL
                                        FROM " & JALTENOR.AR.Transmissao.clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.TCSCATUALIZACAOATOPESSOAL
                                        WHERE CDATUALIZACAOCARGO = 3
                                    )
                                            AND FUNCIONARIO.CDMATRICULA = MOVIMENTOATOLEGAL.CDMATRICULA
                                            AND FUNCIONARIO.SQCONTRATO = MOVIMENTOATOLEGAL.SQCONTRATO
                                            AND FUNCIONARIO.CDCARGO = MOVIMENTOATOLEGAL.CDCARGO
                                )
                                        AND NOT EXISTS
                                (
                                    SELECT TOP 1 *
                                    FROM " & JALTENOR.AR.Transmissao.clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.MOVIMENTOATOLEGAL
                                    WHERE CDATOPESSOAL NOT IN
                                    (
                                        SELECT CDATOPESSOAL
                                        FROM " & JALTENOR.AR.Transmissao.clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.TCSCATUALIZACAOATOPESSOAL
                                        WHERE CDATUALIZACAOCARGO = 3
                                    )
                                            AND DTINICIOVALIDADE > '" & strDataInicio & "'
                                            AND CDATOPESSOAL IN
                                    (
                                        SELECT CDATOPESSOAL
                                        FROM " & JALTENOR.AR.Transmissao.clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.TCSCATUALIZACAOATOPESSOAL
                                        WHERE CDATUALIZACAOCARGO = 1
                                                OR CDATUALIZACAOCARGO = 2
                                    )
                                            AND FUNCIONARIO.CDMATRICULA = MOVIMENTOATOLEGAL.CDMATRICULA
                                            AND FUNCIONARIO.SQCONTRATO = MOVIMENTOATOLEGAL.SQCONTRATO
                                            AND FUNCIONARIO.CDCARGO = MOVIMENTOATOLEGAL.CDCARGO
                                )
                                ORDER BY CARGO.CDCARGO,
                                         CARGO.DSCARGO "

        ' The EMPRESA subquery is compared with "=", so SQL Server raises an error if EMPRESA
        ' holds more than one row, and no employee matches if it is empty. DISTINCT lists each
        ' position once, however many employees hold it.
        Using _connection = New SqlConnection(Utils.ObterStringConexaoParaDapper(GetConnection("GPG")))
            ' The rows are buffered before the connection closes, so the list stays usable after
            ' End Using.
            lstCargo = _connection.Query(Of Cargo)(_sql)
        End Using
        Return lstCargo
    End Function
End Class
End Namespace
