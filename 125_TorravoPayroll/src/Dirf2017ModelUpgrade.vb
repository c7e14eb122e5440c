' Rewrites the stored model file of the 2017 DIRF record described as CRMODELOPADRAO_V4 in the
' company database. The first ObterSQL query, a TOP 1 check, confirms that the row exists. The
' second query opens the row for editing. The path and CR2017_V4 are passed to ExtrairArquivoRes,
' the file at that path is written into MD_MODELO_COMPROVANTERENDIMENTOS, and the file is then
' deleted. No row is inserted: when the check finds nothing, the method does nothing.
Imports SULibrary
Imports VBLibrary

Public Class Dirf2017ModelUpgrade
    Inherits clsVersaoBase

    Public Sub New()
        MyBase.New
    End Sub

    Public Overrides Sub AtualizarGPG()


    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()
        AtualizarModeloDirf2017V4()
    End Sub

    Public Sub AtualizarModeloDirf2017V4()
        Dim INT_ANO_DIRF As Integer = 2017

        Const STR_DESCRICAO_DIRF As String = "CRMODELOPADRAO_V4"
        Const ARQUIVO_MODELO_DIRF As String = "CR2017_V4"

        Dim sqlVerificacao As String = ObterSQL(INT_ANO_DIRF, STR_DESCRICAO_DIRF, True)

        If supExisteSQL(sqlVerificacao, 0, glbDatabaseEmpresaODBC) Then
            ' The temp-directory value is replaced whenever a row is found. The new value is the
            ' row's DS_MODELO_COMPROVANTERENDIMENTOS, which the filter makes equal to
            ' CRMODELOPADRAO_V4.
            Dim strNomeArquivo As String = DiretorioTemp()

            Dim sqlOperacao As String = ObterSQL(INT_ANO_DIRF, STR_DESCRICAO_DIRF)

            Dim rsNovoModelo As DAORecordset
            supCreateRecordset(sqlOperacao, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.noTabelaVirtualNormal, glbPlataforma, rsNovoModelo)

            If Not rsNovoModelo.EOF Then
                strNomeArquivo = rsNovoModelo("DS_MODELO_COMPROVANTERENDIMENTOS").Value.ToString

                If ExtrairArquivoRes(strNomeArquivo, ARQUIVO_MODELO_DIRF) Then
                    ' If no file exists at that path after extraction, the method returns here and
                    ' the row is left unchanged.
                    If VB6Methods.Dir6(strNomeArquivo, FileAttribute.Normal) = "" Then Exit Sub

                    ' Edit must come before the file is written into the field. Update then
                    ' commits the change, and Kill removes the file only after the commit.
                    rsNovoModelo.Edit()
                    supGravaArquivoBanco(strNomeArquivo, rsNovoModelo("MD_MODELO_COMPROVANTERENDIMENTOS"))
                    rsNovoModelo.Update(1, False)

                    Kill(strNomeArquivo)
                End If
            End If

            rsNovoModelo.Close()
        End If
    End Sub

    'Retorna o SQL para atualizacao do modelo DIRF
    'Como parametro quando for apenas verificacao
    'Como parametro quando for operacao de insercao/atualizacao do modelo
    Public Function ObterSQL(ByVal anoDirf As Integer, ByVal descricaoDirf As String, Optional ByVal heVerificacao As Boolean = False) As String
        Dim sqlRetorno As String

        ' With heVerificacao True, only the description column is selected, which is enough for
        ' supExisteSQL. Otherwise both description and model are returned for editing. For
        ' example, (2017, "CRMODELOPADRAO_V4") gives a filter on year 2017 and on the quoted text
        ' 'CRMODELOPADRAO_V4'.
        If heVerificacao Then
            sqlRetorno = String.Format("
SELECT
    TOP 1 DS_MODELO_COMPROVANTERENDIMENTOS
FROM
    COMPROVANTERENDIMENTOS_MODELOS
Where
        NR_ANO_COMPROVANTERENDIMENTOS = {0}
    And 
        DS_MODELO_COMPROVANTERENDIMENTOS = '{1}'", anoDirf, descricaoDirf)
        Else
            sqlRetorno = String.Format("
SELECT
    DS_MODELO_COMPROVANTERENDIMENTOS,
    MD_MODELO_COMPROVANTERENDIMENTOS
FROM
    COMPROVANTERENDIMENTOS_MODELOS
WHERE
    NR_ANO_COMPROVANTERENDIMENTOS = {0}
AND
     DS_MODELO_COMPROVANTERENDIMENTOS = '{1}'", anoDirf, descricaoDirf)
        End If


        Return sqlRetorno
    End Function

End Class
