' Finds MovimentoAtoLegal rows by matricula, contrato, start date, movement type and reference,
' and returns the first match as a MovimentoAtoLegalModel or Nothing. Obter loads the full row,
' while the ObterId overloads fetch only ID. Dates reach the SQL text through ToSql.
Imports GP.Dominio
Imports VBLibrary
Imports VBLibrary.Aspects
Imports SULibrary

Public Class MovimentoAtoLegalDAO
    Inherits BaseDAO

    Public Sub New(conexaoBanco As DAODatabase)
        MyBase.New(conexaoBanco)
    End Sub

    Public Function Obter(matricula As Integer, contrato As Integer, dtInicioValidade As Date, tipoMovimentoAto As Integer, cdReferencia As Integer) As MovimentoAtoLegalModel
        Dim sql = String.Format("
Select
    ID,
    cdAtoPessoal,
    CdFundamentacaoLegal,
    dsObservacao,
    CdMatricula,
    SqContrato,
    DtInicioValidade,
    cdTipoMovimentoAto,
    SqMovimento,
    CdTipoEfetividade,
    CdTipoDocumentoLegal,
    DtAnoDocumentoLegal,
    DtFinalValidade,
    CdReferencia,
    dsMovimentoAtoLegal,
    inApuracaoINSS,
    nrDiasSIS,
    nrMesesSIS,
    nrAnosSIS,
    nrDiasINSS,
    nrMesesINSS,
    nrAnosINSS,
    nrOcorrenciaINSS,
    NrDias,
    NrOcorrencia,
    nrDocumentoLegal,
    cdCargo    
FROM MovimentoAtoLegal
WHERE CdMatricula = {0}
  AND SqContrato = {1}
  AND dtInicioValidade = '{2}'
  AND cdTipoMovimentoAto = {3}
  AND CdReferencia = '{4}'
", matricula, contrato, dtInicioValidade.ToSql(), tipoMovimentoAto, cdReferencia)

        Return supEnumeraSQL(Of MovimentoAtoLegalModel)(sql, 512, Me.Conexao).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Uses the same filter as Obter and ignores dtFinalValidade, so it matches acts whether or not
    ''' they have an end date.
    ''' </summary>
    Public Function ObterId(matricula As Integer, contrato As Integer, dtInicioValidade As Date, tipoMovimentoAto As Integer, cdReferencia As Integer) As MovimentoAtoLegalModel
        Dim sql = String.Format("
Select
    ID
FROM MovimentoAtoLegal
WHERE CdMatricula = {0}
  AND SqContrato = {1}
  AND dtInicioValidade = '{2}'
  AND cdTipoMovimentoAto = {3}
  AND CdReferencia = '{4}'
", matricula, contrato, dtInicioValidade.ToSql(), tipoMovimentoAto, cdReferencia)

        Return supEnumeraSQL(Of MovimentoAtoLegalModel)(sql, 512, Me.Conexao).FirstOrDefault()
    End Function

    ''' <summary>
    ''' This overload also pins the end date. A valid dtFimValidade adds an equality test on
    ''' dtFinalValidade, while an invalid one requires dtFinalValidade IS NULL, so an act without an
    ''' end date matches only when no valid end date is passed.
    ''' </summary>
    Public Function ObterId(matricula As Integer, contrato As Integer, dtInicioValidade As Date, dtFimValidade As Date, tipoMovimentoAto As Integer, cdReferencia As Integer) As MovimentoAtoLegalModel
        Dim sql = String.Format("
Select
    ID
FROM MovimentoAtoLegal
WHERE CdMatricula = {0}
  AND SqContrato = {1}
  AND dtInicioValidade = '{2}'
  AND cdTipoMovimentoAto = {3}
  AND CdReferencia = '{4}'
  {5}
", matricula, contrato, dtInicioValidade.ToSql(), tipoMovimentoAto, cdReferencia,
     If(dtFimValidade.IsValid, String.Format(" AND dtFinalValidade = '{0}'", dtFimValidade.ToSql()), "AND dtFinalValidade IS NULL"))

        Return supEnumeraSQL(Of MovimentoAtoLegalModel)(sql, 512, Me.Conexao).FirstOrDefault()
    End Function
End Class
