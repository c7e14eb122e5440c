' Loads lists of pay item codes from the company database, one list per record kind named in its
' property. The constructor creates every list and then runs the loaders. Each loader executes one
' or two SQL queries through ObterCodigoVerbas and appends the returned codes; a few fixed codes
' are added directly. Building an instance therefore runs nine queries, and the lists are filled
' only once, at construction.
Imports SULibrary

Public Class Regras

#Region "Construtor"

    ''' <summary>
    ''' The lists must exist before the loaders run, because each loader appends with Add or
    ''' AddRange; VerbasExcluirDecimoRecisao and VerbasExcluirFeriasRecisao are filled inside
    ''' CarregarVerbasExcluirRescisao.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        VerbasDeFeriasExcluirFolhaMensal = New List(Of Integer)
        VerbasExcluirDasFerias = New List(Of Integer)
        VerbasTransferirDaFolhaMensalParaFerias = New List(Of Integer)
        VerbasDecimoTerceiroExcluirFolhaMensal = New List(Of Integer)
        VerbasExcluirRescisao = New List(Of Integer)
        VerbasExcluirDecimoTerceiro = New List(Of Integer)
        VerbasExcluirDecimoRecisao = New List(Of Integer)
        VerbasExcluirFeriasRecisao = New List(Of Integer)
        VerbasComplementarExcluirFolhaMensal = New List(Of Integer)

        CarregarVerbasExcluirCompFolhaMensal()

        CarregarVerbasDeFeriasExcluirFolhaMensal()

        CarregarVerbasExcluirDasFerias()

        CarregarVerbasTransferirDaFolhaMensalParaFerias()

        CarregarVerbasDecimoTerceiroExcluirFolhaMensal()

        CarregarVerbasExcluirRescisao()

        ' VerbasExcluirDecimoTerceiro has no query of its own; this fixed code is its only entry.
        VerbasExcluirDecimoTerceiro.Add(1245)

    End Sub

#End Region

#Region "Propriedades"

    Public Property VerbasDeFeriasExcluirFolhaMensal As List(Of Integer)

    Public Property VerbasExcluirDasFerias As List(Of Integer)

    Public Property VerbasTransferirDaFolhaMensalParaFerias As List(Of Integer)

    Public Property VerbasDecimoTerceiroExcluirFolhaMensal As List(Of Integer)

    Public Property VerbasExcluirRescisao As List(Of Integer)

    Public Property VerbasExcluirDecimoTerceiro As List(Of Integer)

    Public Property VerbasExcluirDecimoRecisao As List(Of Integer)

    Public Property VerbasExcluirFeriasRecisao As List(Of Integer)

    Public Property VerbasComplementarExcluirFolhaMensal As List(Of Integer)

#End Region

#Region "Métodos"

    ''' <summary>
    ''' Combines two queries: first, destination codes linked to personalized items of type 2 or
    ''' code 1115 outside category 'F'; second, deduction items whose formula base points at a
    ''' pension fund's vacation discount code for plan type 1. DISTINCT applies within each query
    ''' only, so a code returned by both queries appears twice.
    ''' </summary>
    Private Sub CarregarVerbasDeFeriasExcluirFolhaMensal()
        Dim sql As String

        '1) Seleciona verbas vinculadas a verbas personalizadas de Férias
        sql = "
SELECT DISTINCT 
    VEV.cdVerbaDestino AS CdVerba
FROM PERSONALIZACAOVERBA PV
    LEFT JOIN VINCULOEMPREGATICIOVERBA VEV ON VEV.cdVerbaOrigem = PV.CdVerba
WHERE (PV.tpPersonalizacao = 2 OR PV.CdVerba = 1115)
  AND PV.TpCategoria <> 'F'
  AND VEV.cdVerbaDestino IS NOT NULL 
"
        VerbasDeFeriasExcluirFolhaMensal.AddRange(ObterCodigoVerbas(sql))


        '2) Seleciona as verbas dos fundos de previdência para Férias
        sql = "
SELECT V.CdVerba
FROM TIPOFUNDOPREVIDENCIA TFP
    INNER JOIN BASEFORMULA BF ON BF.TpLancamento IN ( 'VM', 'VI' )
                             AND BF.CdConteudo = TFP.cdVerbaDescFerias
    INNER JOIN VERBA V ON V.CdFORMULA = BF.CdFormula
                      AND V.TpCategoria = 'D'
WHERE cdTipoPlano = 1 
"
        VerbasDeFeriasExcluirFolhaMensal.AddRange(ObterCodigoVerbas(sql))

    End Sub

    ''' <summary>
    ''' The fixed code goes in first, followed by the destination codes linked to personalized item
    ''' 1208.
    ''' </summary>
    Private Sub CarregarVerbasExcluirDasFerias()
        VerbasExcluirDasFerias.Add(1245)

        Dim sql As String = "
SELECT DISTINCT 
    VEV.cdVerbaDestino AS CdVerba
FROM PERSONALIZACAOVERBA PV
    LEFT JOIN VINCULOEMPREGATICIOVERBA VEV ON VEV.cdVerbaOrigem = PV.CdVerba
WHERE PV.cdverba = 1208
  AND VEV.cdVerbaDestino IS NOT NULL
"
        VerbasExcluirDasFerias.AddRange(ObterCodigoVerbas(sql))
    End Sub

    ''' <summary>
    ''' Holds only destination codes linked from personalized item 1160; the list stays empty if
    ''' there are no such links.
    ''' </summary>
    Private Sub CarregarVerbasTransferirDaFolhaMensalParaFerias()

        Dim sql As String = "
SELECT DISTINCT 
    VEV.cdVerbaDestino AS CdVerba
FROM PERSONALIZACAOVERBA PV
    LEFT JOIN VINCULOEMPREGATICIOVERBA VEV ON VEV.cdVerbaOrigem = PV.CdVerba
WHERE PV.cdverba = 1160
  AND VEV.cdVerbaDestino IS NOT NULL
"
        VerbasTransferirDaFolhaMensalParaFerias.AddRange(ObterCodigoVerbas(sql))

    End Sub

    ''' <summary>
    ''' Uses the same two-query shape as the vacation loader, with personalization type 3 or codes
    ''' 1111 and 1116, and the fund's 13th-salary discount code.
    ''' </summary>
    Private Sub CarregarVerbasDecimoTerceiroExcluirFolhaMensal()

        '1) Seleciona verbas vinculadas a verbas personalizadas de 13º salário
        Dim sql As String
        sql = "
SELECT DISTINCT 
    VEV.cdVerbaDestino AS CdVerba
FROM PERSONALIZACAOVERBA PV
    LEFT JOIN VINCULOEMPREGATICIOVERBA VEV ON VEV.cdVerbaOrigem = PV.CdVerba
WHERE (PV.tpPersonalizacao = 3 OR PV.CdVerba IN (1111, 1116))
  AND PV.TpCategoria <> 'F'
  AND VEV.cdVerbaDestino IS NOT NULL 
"
        VerbasDecimoTerceiroExcluirFolhaMensal.AddRange(ObterCodigoVerbas(sql))

        '2) Seleciona as verbas dos fundos de previdência para 13º salário
        sql = "
SELECT V.CdVerba
FROM TIPOFUNDOPREVIDENCIA TFP
    INNER JOIN BASEFORMULA BF ON BF.TpLancamento IN ( 'VM', 'VI' )
                             AND BF.CdConteudo = TFP.cdVerbaDesc13Slr
    INNER JOIN VERBA V ON V.CdFORMULA = BF.CdFormula
                      AND V.TpCategoria = 'D'
WHERE cdTipoPlano = 1 
"
        VerbasDecimoTerceiroExcluirFolhaMensal.AddRange(ObterCodigoVerbas(sql))
    End Sub

    ''' <summary>
    ''' The fixed code goes to VerbasExcluirRescisao, while the two query results fill
    ''' VerbasExcluirDecimoRecisao and VerbasExcluirFeriasRecisao respectively.
    ''' </summary>
    Private Sub CarregarVerbasExcluirRescisao()
        VerbasExcluirRescisao.Add(1245)

        Dim sql As String = "
SELECT DISTINCT 
    VEV.cdVerbaDestino AS CdVerba
FROM PERSONALIZACAOVERBA PV
    LEFT JOIN VINCULOEMPREGATICIOVERBA VEV ON VEV.cdVerbaOrigem = PV.CdVerba
WHERE VEV.cdVerbaOrigem IN (1136, 1137, 1138, 1139, 1142, 1143, 1250, 1251)
  AND VEV.cdVerbaDestino IS NOT NULL 
"
        VerbasExcluirDecimoRecisao.AddRange(ObterCodigoVerbas(sql))

        sql = "
SELECT DISTINCT 
    VEV.cdVerbaDestino AS CdVerba
FROM PERSONALIZACAOVERBA PV
    LEFT JOIN VINCULOEMPREGATICIOVERBA VEV ON VEV.cdVerbaOrigem = PV.CdVerba
WHERE VEV.cdVerbaOrigem IN (1101, 1102, 1103, 1104, 1105, 1106, 1107, 1108, 1431, 1432, 1433, 1434)
  AND VEV.cdVerbaDestino IS NOT NULL 
"
        VerbasExcluirFeriasRecisao.AddRange(ObterCodigoVerbas(sql))
    End Sub

    Private Sub CarregarVerbasExcluirCompFolhaMensal()
        Dim sql As String

        '1) Seleciona verbas vinculadas à verba 1381
        sql = "
SELECT DISTINCT 
    VEV.cdVerbaDestino AS CdVerba
FROM PERSONALIZACAOVERBA PV
    LEFT JOIN VINCULOEMPREGATICIOVERBA VEV ON VEV.cdVerbaOrigem = PV.CdVerba
WHERE VEV.cdVerbaOrigem = 1381
  AND VEV.cdVerbaDestino IS NOT NULL 
"
        VerbasComplementarExcluirFolhaMensal.AddRange(ObterCodigoVerbas(sql))

    End Sub

    ''' <summary>
    ''' Runs the query and projects each row's CdVerba, which is why every query names its column
    ''' CdVerba. The Select is lazy, but each caller's AddRange enumerates it at once, so the values
    ''' are read while the loader runs.
    ''' </summary>
    Private Function ObterCodigoVerbas(sql As String) As IEnumerable(Of Integer)
        Dim verbas As IEnumerable(Of Verba) = glbDatabaseEmpresaODBC.ConsultarSql(sql).AsEnumerable(Of Verba)
        Return verbas.Select(Function(v) v.CdVerba)
    End Function

#End Region

    ''' <summary>
    ''' Row shape for ObterCodigoVerbas; only the CdVerba column is read.
    ''' </summary>
    Private Class Verba

        Public Property CdVerba As Integer

    End Class

End Class
