Imports SULibrary
Imports VBLibrary

''' <summary>
''' The time-band codes of one service-time reversal entry (HISTORICO_TEMPO_SERVICO_REV_FAIXA, keyed by
''' FK_HISTORICO_TEMPO_SERVICO_REVERSAO), as frmCodigosFaixaTempo edits them in its grid: the rows
''' carry FK_HISTORICO_TEMPO_SERVICO_REVERSAO, IN_SITUACAO, CD_FAIXA and DS_FAIXA_TEMPO. The form
''' stamps the reversal key on the first row and runs Grava/Exclui inside its own transaction.
''' </summary>
Public Class clsCodigosFaixaTempo

    ''' <summary>Loads the reversal's codes with their band descriptions.</summary>
    Public Function Consulta(ByVal parPKID As Integer, ByVal parDados As clsContainer) As Boolean
        Return parDados.LoadFromSQLParametros("SELECT REV.FK_HISTORICO_TEMPO_SERVICO_REVERSAO, REV.IN_SITUACAO, REV.CD_FAIXA," &
                                              " FX.dsFaixa AS DS_FAIXA_TEMPO" &
                                              " FROM HISTORICO_TEMPO_SERVICO_REV_FAIXA REV" &
                                              " LEFT JOIN FAIXATEMPO FX ON FX.cdFaixa = REV.CD_FAIXA" &
                                              " WHERE REV.FK_HISTORICO_TEMPO_SERVICO_REVERSAO = ?" &
                                              " ORDER BY REV.CD_FAIXA", glbDatabaseEmpresaODBC, parPKID)
    End Function

    ''' <summary>
    ''' Replaces the reversal's codes by the grid's rows (those with a code); the key is the one
    ''' stamped on the first row.
    ''' </summary>
    Public Function Grava(ByVal parDados As clsContainer) As Boolean
        Dim locPKID = ChaveReversao(parDados)
        If Not supExecutaSQLParametros("DELETE FROM HISTORICO_TEMPO_SERVICO_REV_FAIXA WHERE FK_HISTORICO_TEMPO_SERVICO_REVERSAO = ?",
                                       glbDatabaseEmpresaODBC, locPKID) Then Return False
        parDados.MoveFirst()
        Do While Not parDados.EOF
            If parDados.Fields("CD_FAIXA").AsInteger > 0 Then
                If Not supExecutaSQLParametros("INSERT INTO HISTORICO_TEMPO_SERVICO_REV_FAIXA (FK_HISTORICO_TEMPO_SERVICO_REVERSAO, CD_FAIXA, IN_SITUACAO)" &
                                               " VALUES (?, ?, ?)", glbDatabaseEmpresaODBC,
                                               locPKID, parDados.Fields("CD_FAIXA").AsInteger, CInt(Val(parDados.Fields("IN_SITUACAO").AsString))) Then Return False
            End If
            parDados.MoveNext()
        Loop
        Return True
    End Function

    ''' <summary>Removes every code of the reversal whose key is stamped on the first row.</summary>
    Public Function Exclui(ByVal parDados As clsContainer) As Boolean
        Return supExecutaSQLParametros("DELETE FROM HISTORICO_TEMPO_SERVICO_REV_FAIXA WHERE FK_HISTORICO_TEMPO_SERVICO_REVERSAO = ?",
                                       glbDatabaseEmpresaODBC, ChaveReversao(parDados))
    End Function

    ''' <summary>True when the band is one of those set up for law 173/20 (PARAMETRIZACAO_LEI_173_20_ATS).</summary>
    Public Function VerificaParametrosLei17320(ByVal parCdFaixa As Integer) As Boolean
        Return supValorSQLParametros("SELECT COUNT(*) FROM PARAMETRIZACAO_LEI_173_20_ATS WHERE CD_FAIXA = ?",
                                     glbDatabaseEmpresaODBC, parCdFaixa) > 0
    End Function

    Private Function ChaveReversao(ByVal parDados As clsContainer) As Integer
        parDados.MoveFirst()
        Return CInt(Val(parDados.Fields("FK_HISTORICO_TEMPO_SERVICO_REVERSAO").AsString))
    End Function

End Class
