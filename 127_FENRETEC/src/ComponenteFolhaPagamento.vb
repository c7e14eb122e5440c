' Loads payroll components (verbas) from the database into ComponenteFolhaPagamento objects, one
' object per row. ComponenteFolhaPagamentoDao.Open builds a single SQL query and reads each row
' through the inherited Find reader. It normalizes the period and the legal basis text, then
' collects the items in code order. The reader is closed after the loop and before anything is
' returned.
Imports System.Text

Public Class ComponenteFolhaPagamento

    Public Property Codigo As String
    Private _AnoMesComponente As String
    ''' <summary>
    ''' AnoMes holds a yyyyMM period string, which is kept in _AnoMesComponente unchanged.
    ''' </summary>
    Public Property AnoMes As String
        Get
            Return _AnoMesComponente
        End Get
        Set(value As String)
            _AnoMesComponente = value
        End Set
    End Property
    Public Property Natureza As Integer
    Public Property Descricao As String
    Public Property BaseLegal As String
    Public Property Indicador As String
    Private [Async] As Object

End Class

Public Class ComponenteFolhaPagamentoDao
    Inherits Torravo.AdmDados.Common.DAO.AbstractDAO(Of ComponenteFolhaPagamento)

    Public Overrides Function Open(Optional Params As Object = Nothing) As List(Of ComponenteFolhaPagamento)
        Dim sql As New StringBuilder
        sql.Append("SELECT V.cdVerba,")
        sql.Append(" MAT.DtInicioValidade AS Data,")
        sql.Append(" TCSCV.CD_NATUREZA_TCE,")
        sql.Append(" V.dsVerba,")
        sql.Append(" TCSCV.DS_INDICADOR,")
        sql.Append(" SUBSTRING(MAT.dsMovimentoAtoLegal,1,100) as dsMovimentoAtoLegal,")
        sql.Append(" SUBSTRING(D.DsDocumentoLegal,1,100) as DsDocumentoLegal ")
        sql.Append(" FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.VERBA V")
        ' The inner join keeps only verbas that have a nonzero nature code; the left joins below
        ' also keep verbas with no legal act or document, leaving those columns null.
        sql.Append(" INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIX_VERBA TCSCV On  (TCSCV.CD_VERBA = V.cdVerba And COALESCE(TCSCV.CD_NATUREZA_TCE,0) <> 0)")
        sql.Append(" LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.MOVIMENTOATOLEGALTABELA MAT ON (MAT.cdTabela = 5 And MAT.cdChave = V.cdVerba)")
        sql.Append(" LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DOCUMENTOLEGAL D ON ")
        sql.Append("( ")
        sql.Append("    D.CdTipoDocumentoLegal = MAT.CdTipoDocumentoLegal")
        sql.Append("    And D.DtAnoDocumentoLegal = MAT.DtAnoDocumentoLegal ")
        sql.Append("    And D.nrDocumentoLegal = MAT.nrDocumentoLegal ")
        sql.Append(") ")
        sql.Append(" WHERE V.tpcategoria <> 'F' ")
        sql.Append(" ORDER BY V.cdVerba")
        Dim dados As New List(Of ComponenteFolhaPagamento)
        Dim dr = Me.Find(sql.ToString, "GPG")

        Do While dr.Read
            Dim item As New ComponenteFolhaPagamento
            item.Codigo = dr.GetValue(Of String)("cdVerba")
            ' Years before 2016 are clamped to January 2016: a validity date of 2012-03-10 gives
            ' "201601", while 2018-07-01 gives "201807".
            If dr.GetValue(Of DateTime)("Data").ToString("yyyy") < 2016 Then
                item.AnoMes = "201601"
            Else
                item.AnoMes = dr.GetValue(Of DateTime)("Data").ToString("yyyyMM")
            End If
            item.Natureza = dr.GetValue(Of String)("CD_NATUREZA_TCE")
            item.Descricao = dr.GetValue(Of String)("dsVerba")
            ' The legal basis prefers the act description and falls back to the legal document
            ' text; line breaks become spaces so the value stays on one line, and missing text
            ' becomes an empty string.
            If Not String.IsNullOrEmpty(dr.GetValue(Of String)("dsMovimentoAtoLegal")) Then
                If Not dr.GetValue(Of String)("dsMovimentoAtoLegal") Is Nothing Then
                    item.BaseLegal = dr.GetValue(Of String)("dsMovimentoAtoLegal").Replace(vbCr, " ").Replace(vbLf, " ")
                Else
                    item.BaseLegal = String.Empty
                End If
            Else
                If Not dr.GetValue(Of String)("DsDocumentoLegal") Is Nothing Then
                    item.BaseLegal = dr.GetValue(Of String)("DsDocumentoLegal").Replace(vbCr, " ").Replace(vbLf, " ")
                Else
                    item.BaseLegal = String.Empty
                End If
            End If
            item.Indicador = dr.GetValue(Of String)("DS_INDICADOR")
            dados.Add(item)
        Loop
        dr.Close()
        ' With "validar", an empty result is returned as Nothing rather than as an empty list.
        If Params = "validar" And dados.Count = 0 Then
            Return Nothing
        End If
        Return dados
    End Function

End Class
