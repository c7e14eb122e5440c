' Computes summed movement amounts and returns them as Dominio.ValoresMovimento.
' ObterValoresFundamento sums the Movimento table for one fundamento legal into three net columns
' in a single query. ValorReducaoMenosEstorno sums QuerySaldoDespesa for one unidade gestora up to
' a date, with the exact window depending on the state, the year and the Audesp flag. It fills
' only the second of the three values.
Imports VBLibrary
Imports GARMETIX.Financeira.Utils

Public Class ValoresMovimentoDao
    Implements IValoresMovimentoDao
    Public Function ObterValoresFundamento(paridFundamentoLegal As Integer, parDataBaseMovto As VBLibrary.DAODatabase) As Dominio.ValoresMovimento Implements IValoresMovimentoDao.ObterValoresFundamento
        Dim sql As New VBLibrary.AutoStringBuilder

        ' Each column is the sum over one set of type codes minus the sum over another, and ISNULL
        ' turns a sum over no rows into 0. For example, a type 402 row of 100 and a type 406 row
        ' of 30 give a vlCredito of 70. vlReestimativa counts only types 470 and 471, split by
        ' history code. Because the query aggregates with no GROUP BY, it yields one row even when
        ' no movements match.
        Return SULibrary.modSUSQL.supEnumeraSQL(Of Dominio.ValoresMovimento) _
        ("  SELECT ISNULL(SUM(IIf(cdTipoMovimento In(402, 403, 404), vlMovimento, 0)),0) " +
              "      - ISNULL(SUM(IIF(cdTipoMovimento IN(406,407,408), vlMovimento,0)),0)  AS vlCredito, " +
              "        ISNULL(SUM(IIf(cdTipoMovimento IN(709,711,409), vlMovimento, 0)), 0) " +
              "      - ISNULL(SUM(IIF(cdTipoMovimento IN(710,712,410),vlMovimento,0)),0)   AS vlReducao, " +
              "        ISNULL(SUM(COALESCE(CASE WHEN cdTipoMovimento IN (470, 471) And cdHistoricoSistema IN (552, 761, 763, 765, 767, 769, 771, 773) " +
              "                          THEN vlMovimento ELSE 0 END " +
              "                          - CASE WHEN cdTipoMovimento IN (470, 471) And cdHistoricoSistema IN (553, 760, 762, 764, 766, 768, 770, 772) " +
              "                          THEN vlMovimento ELSE 0 END, 0)),0) AS vlReestimativa " +
              " FROM Movimento" +
              " WHERE ID_FUNDAMENTO_LEGAL = " & paridFundamentoLegal, DAO.dbUseDefaultCursor, parDataBaseMovto).FirstOrDefault

    End Function

    Public Function ValorReducaoMenosEstorno(ByVal parUfPrefeitura As String, ByVal parCdUnidadeGestora As System.Int16, ByVal parDtMovimento As Date, ByVal parUsaAudesp As Boolean, ByVal parBD As DAODatabase) As Dominio.ValoresMovimento Implements IValoresMovimentoDao.ValorReducaoMenosEstorno
        Dim verSQLReducao As String = ""
        Dim verValoresMovimento As Dominio.ValoresMovimento
        Dim oRegistros As DAORecordset
        Dim objContainerReducao As New SULibrary.clsContainer

        ' cdDespesa = 0 limits the sum to rows with that code, and isnull makes an empty sum 0.
        verSQLReducao = "Select isnull(SUM(vlReducaoOrcamentariaMenosEstorno),0) AS vlReducao "
        verSQLReducao = verSQLReducao & "From QuerySaldoDespesa Where cdDespesa = 0 "

        verSQLReducao = verSQLReducao & " AND cdUnidadeGestora = " & parCdUnidadeGestora

        'verifica se é RS,SP para pegar os movimentos apartir da data da estimativa
        If (parUfPrefeitura = "RS" And Year(parDtMovimento) >= 2004) Or (parUfPrefeitura = "SP" And Year(parDtMovimento) = 2005) Or parUsaAudesp Then
            ' For RS from 2004 on, SP in 2005, or whenever parUsaAudesp is set, every movement up
            ' to and including the given date is summed.
            verSQLReducao = verSQLReducao & " AND dtMovimento <= " & FormatacaoStrings.fugAjustaConsultaSQLComData(parDtMovimento) & " "
        Else
            ' In all other cases only rows in the same month number are taken. The year is bounded
            ' only by the dtMovimento <= limit added on the next line.
            verSQLReducao = verSQLReducao & " AND MONTH(dtMovimento) = " & Month(parDtMovimento)
            verSQLReducao = verSQLReducao & " AND dtMovimento <= " & FormatacaoStrings.fugAjustaConsultaSQLComData(parDtMovimento) & " "

        End If

        oRegistros = Nothing

        ' supConsultaSQL receives oRegistros, which was cleared just before, so a Nothing
        ' afterwards means no recordset came back.
        SULibrary.modSUSQL.supConsultaSQL(verSQLReducao, DAO.dbUseDefaultCursor, parBD, oRegistros)

        If Not oRegistros Is Nothing Then

            objContainerReducao.LoadFieldsFromRecordset(oRegistros)

            ' The field is set to 0 first, so an empty recordset still yields a zero reduction.
            objContainerReducao.FieldByName("vlReducao").Value = 0

            If oRegistros.RecordCount > 0 Then
                objContainerReducao.FieldByName("vlReducao").Value = oRegistros("vlReducao").Value
            End If

            ' The reduction goes in as the second of the three constructor values, and the other
            ' two are 0.
            verValoresMovimento = New Dominio.ValoresMovimento(0, CDbl(objContainerReducao.FieldByName("vlReducao").Value), 0)
        Else

            ' Callers receive Nothing, not a zero-filled object, when the query returned no
            ' recordset.
            verValoresMovimento = Nothing

        End If

        Return verValoresMovimento
    End Function
#Region "IDisposable Support"

    ''' <summary>
    ''' No resources are kept by the class, so Dispose only suppresses finalization.
    ''' </summary>
    Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
