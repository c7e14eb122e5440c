' Builds the FGTS and pension-fund rateio rows, and produces the delete statements that clear
' per-employee GPS, FGTS and pension-fund rows before recalculation. Each ...CalculaRateio routine
' follows the same path. It first decides how far to clear: the whole competência when PGeral is
' set, otherwise only the branches or lotações reached through the selection table. It then
' deletes the matching rateio rows and hands each verba to a per-verba routine. Tipo de cálculo 6
' marks the 13th-salary competência, stored as inCompetencia13 = -1, while every other tipo uses
' 0. Module-level constants and Decimal fields hold GPS verba codes and running values.
Imports System.Data.SqlClient
Imports System.Threading
Imports GARMETIX.eSocial.Model.S1299
Imports GARMETIX.eSocial.Model.S1300
Imports GP.Dominio
Imports SULibrary
Imports VBLibrary
Partial Public Module modGPGPS
    ''' <summary>
    ''' Each GPS verba code here is the number in its name plus 1000 (110 becomes 1110, 4 becomes
    ''' 1004). The base verbas further down add 3000 (123 becomes 3123), and 1400 is the only code
    ''' equal to its own number.
    ''' </summary>
    Private Const LocCdVerbaFolhaINSS_110_GPS As Short = 1110
    Private Const LocCdVerba13SlrINSS_111_GPS As Short = 1111
    Private Const LocCdVerbaFeriasINSS1oMes_160_GPS As Short = 1160
    Private Const LocCdVerbaFeriasINSS2oMes_309_GPS As Short = 1309
    Private Const LocCdVerbaINSSOutraMatricula_302_GPS As Short = 1302
    Private Const LocCdVerbaINSSOutraMatricula13_300_GPS As Short = 1300
    Private Const LocCdVerbaEmpresaINSS_75_GPS As Short = 1075
    Private Const LocCdVerbaEmpresaINSS13_354_GPS As Short = 1354
    Private Const LocCdVerbaEmpresaINSSsat_347_GPS As Short = 1347
    Private Const LocCdVerbaEmpresaINSSsat13_355_GPS As Short = 1355
    Private Const LocCdVerbaSalarioFamilia_4_GPS As Short = 1004

    Private Const LocCdVerbaTerceirosSemConvenios_259_GPS As Short = 1259
    Private Const LocCdVerbaTerceirosSemConvenios13_357_GPS As Short = 1357

    Private Const LocCdVerbaParcela13Slr_172_GPS As Short = 1172
    Private Const LocCdVerbaParcelaMedia13Slr_173_GPS As Short = 1173
    Private Const LocCdVerbaSalMat13_1400_GPS As Short = 1400

    Private Const LocCdVerbaBaseFolhaINSS_123_GPS As Short = 3123
    Private Const LocCdVerbaBase13SlrINSS_124_GPS As Short = 3124
    Private Const LocCdVerbaBaseFeriasINSS_159_GPS As Short = 3159
    Private Const LocCdVerbaINSSCI_286_GPS As Short = 3286
    '44091 - Salario Maternidade salvo em flerbas de Evento - 31/01/2024
    Private LocCdVerbaSalarioFamilia_4_GPS_Destino_GPS As Short
    ' gp-944 - 04/06/2024
    Private LocCdVerbaSalarioMaternidadeinst_GPS As Short
    '112729 - 20/10/25
    Private LocCdVerbaSalarioMaternidadeMedia_GPS As Short
    'GP-105442 - 10/09/2021
    Private LocCdVerbaCovid19 As Short
    ''' <summary>
    ''' Like the verba fields just above it, this is a variable rather than a Const, so it reads 0
    ''' until given a value.
    ''' </summary>
    Private locCdAfastamentoMaternidade_GPS As Short

    ''' <summary>
    ''' The INSS, entidades, juros/multa and total components each keep a pending, an accumulated
    ''' and a month value. The empresa, RAT and dedução components keep only accumulated and month
    ''' values.
    ''' </summary>
    Private LocVlINSSPendente_GPS As Decimal
    Private LocVlINSSAcumulado_GPS As Decimal
    Private LocVlINSSMes_GPS As Decimal


    Private LocVlINSSEmpresaAcumulado_GPS As Decimal
    Private LocVlINSSEmpresaMes_GPS As Decimal

    Private LocVlINSSRATAcumulado_GPS As Decimal
    Private LocVlINSSRATMes_GPS As Decimal

    Private LocVlINSSDeducaoAcumulado_GPS As Decimal
    Private LocVlINSSDeducaoMes_GPS As Decimal

    Private LocVlEntidadesPendente_GPS As Decimal
    Private LocVlEntidadesAcumulado_GPS As Decimal
    Private LocVlEntidadesMes_GPS As Decimal

    Private LocVljurosMultaPendente_GPS As Decimal
    Private LocVljurosMultaAcumulado_GPS As Decimal
    Private LocVljurosMultaMes_GPS As Decimal

    Private LocVlTotalPendente_GPS As Decimal
    Private LocVlTotalAcumulado_GPS As Decimal
    Private LocVlTotalMes_GPS As Decimal

    Private LocBaseFolha_GPS As Decimal
    Private LocBase13_GPS As Decimal
    Private LocSegurado_GPS As Decimal

    Private LocControle As Short
    '''''''''////////////////////////////////////////////////realinho
    Public glbGuiaGPS() As guiaGPS
    Public glbGuiaFGTS As guiaFGTS
    Public glbGuiaGRPM As guiaGRPM
    ''' <summary>
    ''' FundoPrevCalculaRateio does not fill this two-dimensional array. It builds its own local
    ''' one-dimensional list of VerbasFundoPrev instead.
    ''' </summary>
    Public GlbVerbasFundoPrev(,) As VerbasFundoPrev
#Region " " 'Tipo de Verba
    ''' <summary>
    ''' FundoPrevCalculaRateio gives cdTipoVerba 1 and 2 the folha/férias field name, and any other
    ''' value the 13º field name.
    ''' </summary>
    Public Const TIPOVERBA_FOLHA As Short = 1
    Public Const TIPOVERBA_FERIAS As Short = 2
    Public Const TIPOVERBA_13SALARIO As Short = 3
#End Region

#Region " " 'Tipo de Verba do Rateio
    ''' <summary>
    ''' FundoPrevCalculaRateio loads only GRPMVerbas rows with cdTipo 2 or 5, which are the values
    ''' of TIPO_EMPREGADOR and TIPO_SUPLEMENTAR.
    ''' </summary>
    Public Const TIPO_VLBASE As Short = 1
    Public Const TIPO_EMPREGADOR As Short = 2
    Public Const TIPO_EMPREGADO As Short = 3
    Public Const TIPO_DEDUCAO As Short = 4
    Public Const TIPO_SUPLEMENTAR As Short = 5
    Public Const TIPO_SUPLEMENTAR_PARAM_2 As Short = 6
#End Region

#Region " Tipo das guias Suplementares"
    Public Const IDENTIFICADOR_CALCULO_SUPLEMENTAR_01 As Short = 1
    Public Const IDENTIFICADOR_CALCULO_SUPLEMENTAR_02 As Short = 2
#End Region

    ''' <summary>
    ''' Clears the FGTSRateio rows of the competência, restricted to the selected branches only when
    ''' the company pays by branch, and then recalculates a fixed list of verba codes that depends
    ''' on the tipo de cálculo.
    ''' </summary>
    Public Sub FGTSCalculaRateio(PTipoCalculo As Short, PGeral As Boolean, PTabelaSelecaoCalculo As String)
        Dim LocRst As DAORecordset
        Dim LocFilialEmpresa As Short
        Dim LocStrWhereFiliais As String = ""
        Dim LocWhere As String = ""
        Dim LocCompetencia13 As Short


        ' LocCompetencia13 is a Short, so True is stored as -1. That is why If(LocCompetencia13,
        ' -1, 0) later writes -1 for tipo 6 and 0 for any other tipo.
        If PTipoCalculo = 6 Then
            LocCompetencia13 = True
        Else
            LocCompetencia13 = False
        End If

        LocFilialEmpresa = 0

        ' With PGeral the branch list is never built, so LocStrWhereFiliais stays empty and the
        ' delete covers the whole competência.
        If PGeral Then
            GoTo pulaSelecaoFilial
        End If

        ' Collects the distinct branches of the FGTS employee rows that match the selection table
        ' on both matrícula and contrato.
        LocWhere = "SELECT DISTINCT cdfilial FROM FGTSFuncionarios WITH(NOLOCK), " & PTabelaSelecaoCalculo
        LocWhere = LocWhere & " WHERE " & PTabelaSelecaoCalculo & ".cdMatricula = " & "FGTSFuncionarios.cdMatricula"
        LocWhere = LocWhere & " AND " & PTabelaSelecaoCalculo & ".sqContrato = " & "FGTSFuncionarios.sqContrato"
        If LocCompetencia13 Then
            LocWhere = LocWhere & " AND FGTSFuncionarios.tpcalculo = " & PTipoCalculo
        Else
            ' Outside the 13th competência both tipos 1 and 9 are read, so a tipo 9 run also picks
            ' up branches that only have tipo 1 rows.
            LocWhere = LocWhere & " AND FGTSFuncionarios.tpcalculo IN(1,9)"
        End If

        ' A failed query jumps to registroGrava, the end of the method, so nothing is deleted and
        ' no verba is recalculated.
        If Not supCreateRecordset(LocWhere, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSoLeitura, glbPlataforma, LocRst) Then
            GoTo registroGrava
        End If
        ' Seeding the list with 0 keeps the IN clause valid when no branch comes back: after the
        ' trailing comma is cut it reads " AND cdFilial IN(0)". With branches 2 and 5 it becomes "
        ' AND cdFilial IN(0,2,5)".
        LocStrWhereFiliais = " AND cdFilial IN(0,"
        Do Until LocRst.EOF
            LocStrWhereFiliais = LocStrWhereFiliais & LocRst.Item("cdFilial").Value & ","
            LocRst.MoveNext()
        Loop
        LocRst.Close()
        LocStrWhereFiliais = Mid(LocStrWhereFiliais, 1, VB6Methods.Len6(LocStrWhereFiliais) - 1) & ")"

pulaSelecaoFilial:
        ' Only when the first tpAtividade 'N' FPAS installation has inPagamento "F" is the
        ' selective delete limited to the branch list. Otherwise even a selective run clears every
        ' rateio row of the competência.
        LocWhere = "SELECT TOP 1 inPagamento" _
                & " FROM instalacaofpas WITH(NOLOCK)" _
                & ",Empresa WITH(NOLOCK) "
        LocWhere = LocWhere & " WHERE Empresa.nrInscricao = InstalacaoFPAS.nrInscricao"
        LocWhere = LocWhere & " AND Empresa.tpInscricao = InstalacaoFPAS.tpInscricao"
        LocWhere = LocWhere & " AND tpAtividade = 'N'"

        If Not supCreateRecordset(LocWhere, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSoLeitura, glbPlataforma, LocRst) Then
            Exit Sub
        End If
        If Not LocRst.EOF Then
            If LocRst.Item("inPagamento").Value = "F" Then
                LocFilialEmpresa = True
            End If
        End If
        LocRst.Close()
        If PGeral Then
            LocWhere = "DELETE * FROM FGTSRateio"
            LocWhere = LocWhere & " WHERE inCompetencia13 = " & If(LocCompetencia13, -1, 0)
            If Not supCreateRecordset(LocWhere, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsExecSQL, glbPlataforma) Then
                Exit Sub
            End If
        Else
            LocWhere = "DELETE * FROM FGTSRateio"
            LocWhere = LocWhere & " WHERE inCompetencia13 = " & If(LocCompetencia13, -1, 0)
            If LocFilialEmpresa Then
                LocWhere = LocWhere & LocStrWhereFiliais
            End If
            ' Whether the delete fails here or in the PGeral branch, the method ends before any
            ' verba is recalculated.
            If Not supCreateRecordset(LocWhere, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsExecSQL, glbPlataforma) Then
                GoTo registroGrava
            End If
        End If
        ' Tipo 9 recalculates a longer list that also includes the suplementar and consignado
        ' codes. Every other tipo, 13th included, recalculates the same four codes. Each call gets
        ' the caller's selection arguments unchanged.
        If PTipoCalculo = 9 Then
            'somente Valores de INSS
            FGTSCalculaRateioVerba(PTipoCalculo, PGeral, PTabelaSelecaoCalculo, 1117)
            FGTSCalculaRateioVerba(PTipoCalculo, PGeral, PTabelaSelecaoCalculo, 1129)
            FGTSCalculaRateioVerba(PTipoCalculo, PGeral, PTabelaSelecaoCalculo, 1382)
            FGTSCalculaRateioVerba(PTipoCalculo, PGeral, PTabelaSelecaoCalculo, 1384)

            FGTSCalculaRateioVerba(PTipoCalculo, PGeral, PTabelaSelecaoCalculo, 1240) 'suplementar
            FGTSCalculaRateioVerba(PTipoCalculo, PGeral, PTabelaSelecaoCalculo, 1175)

            FGTSCalculaRateioVerba(PTipoCalculo, PGeral, PTabelaSelecaoCalculo, 1386)
            FGTSCalculaRateioVerba(PTipoCalculo, PGeral, PTabelaSelecaoCalculo, 1388)
            FGTSCalculaRateioVerba(PTipoCalculo, PGeral, PTabelaSelecaoCalculo, 1237) 'suplementar
            FGTSCalculaRateioVerba(PTipoCalculo, PGeral, PTabelaSelecaoCalculo, 1238) 'suplementar - Rescisao

            'and Valores de Imp. Consignado
            FGTSCalculaRateioVerba(PTipoCalculo, PGeral, PTabelaSelecaoCalculo, 1387)
            FGTSCalculaRateioVerba(PTipoCalculo, PGeral, PTabelaSelecaoCalculo, 1389)
        Else
            'somente Valores de INSS
            FGTSCalculaRateioVerba(PTipoCalculo, PGeral, PTabelaSelecaoCalculo, 1118)
            FGTSCalculaRateioVerba(PTipoCalculo, PGeral, PTabelaSelecaoCalculo, 1130)
            FGTSCalculaRateioVerba(PTipoCalculo, PGeral, PTabelaSelecaoCalculo, 1383)
            FGTSCalculaRateioVerba(PTipoCalculo, PGeral, PTabelaSelecaoCalculo, 1385)
        End If
registroGrava:

    End Sub
    ''' <summary>
    ''' Clears the FundoPrevRateio rows of the competência, by lotação when lotação splitting is on,
    ''' and then recalculates every GRPMVerbas entry of cdTipo 2 or 5 through
    ''' FundoPrevCalculaRateioVerba.
    ''' </summary>
    Public Sub FundoPrevCalculaRateio(PTipoCalculo As Short, PGeral As Boolean, PTabelaSelecaoCalculo As String)
        Dim LocRst As DAORecordset
        Dim LocWhere As String = ""
        Dim LocCompetencia13 As Short
        Dim LocStrWhereLotacoes As String = ""


        If PTipoCalculo = 6 Then
            LocCompetencia13 = True
        Else
            LocCompetencia13 = False
        End If

        Dim LocQuebraLotacao As Short = 0

        ' Any GRPMInstalacao row with inQuebraLotacao above 0 turns on lotação splitting. That
        ' flag decides both whether lotações are collected and whether the delete is limited to
        ' them.
        LocWhere = "SELECT * FROM GRPMInstalacao WITH(NOLOCK) "
        LocWhere = LocWhere & " WHERE inQuebraLotacao > 0"
        If Not supCreateRecordset(LocWhere, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSoLeitura, glbPlataforma, LocRst) Then
            GoTo registroGrava
        End If
        If Not LocRst.EOF Then
            LocQuebraLotacao = True
        End If
        LocRst.Close()

        ' The verbas are loaded before the PGeral jump, so a full run still recalculates every
        ' verba. This query goes through the shared glbSQL string, not LocWhere.
        glbSQL = "SELECT * FROM GRPMVerbas WITH(NOLOCK) "
        glbSQL = glbSQL & " Where cdTipo in (2,5) "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSoLeitura, glbPlataforma, LocRst) Then
            GoTo registroGrava
        End If
        ' The array is sized to RecordCount, so indices 0 through RecordCount exist. Rows are
        ' stored at AbsolutePosition + 1, and the final loop starts at 1, so slot 0 is never
        ' passed on.
        Dim LocVerbasPrev(LocRst.RecordCount) As VerbasFundoPrev
        Dim idx2 As Short
        Do While Not LocRst.EOF
            'Guarda o CdVerba em um vetor para verificar se existe valor para gravacao.
            LocVerbasPrev(LocRst.AbsolutePosition + 1).cdVerba = LocRst("cdVerba").Value
            LocVerbasPrev(LocRst.AbsolutePosition + 1).cdTipo = LocRst("cdTipo").Value
            LocVerbasPrev(LocRst.AbsolutePosition + 1).cdTipoVerba = LocRst("cdTipoVerba").Value
            LocVerbasPrev(LocRst.AbsolutePosition + 1).cdFundoPrevidencia = LocRst("cdFundo").Value
            LocVerbasPrev(LocRst.AbsolutePosition + 1).CdTipoSuplementar = LocRst("cdTipoProvidenciaSuplementar").Value
            '107597 - 111522 Montagem do nome do campo.

            If LocRst.Item("cdTipoVerba").Value = 1 Or LocRst.Item("cdTipoVerba").Value = 2 Then
                LocVerbasPrev(LocRst.AbsolutePosition + 1).nmCampo = "vlEmpresaFolFerFundo" & VB6Methods.Format6(LocRst("cdFundo").Value, "00", 0, 0)
            Else
                LocVerbasPrev(LocRst.AbsolutePosition + 1).nmCampo = "vlEmpresa13SlrFundo" & VB6Methods.Format6(LocRst("cdFundo").Value, "00", 0, 0)
            End If


            LocRst.MoveNext()
        Loop
        LocRst.Close()

        If PGeral Then
            GoTo pulaSelecaoLotacao
        End If

        LocWhere = "SELECT DISTINCT FundoPrevFuncionarios.cdLotacao FROM FundoPrevFuncionarios WITH(NOLOCK), " & PTabelaSelecaoCalculo
        LocWhere = LocWhere & " WITH(NOLOCK)  WHERE " & PTabelaSelecaoCalculo & ".cdMatricula = " & "FundoPrevFuncionarios.cdMatricula"
        LocWhere = LocWhere & " AND " & PTabelaSelecaoCalculo & ".sqContrato = " & "FundoPrevFuncionarios.sqContrato"
        If LocCompetencia13 Then
            LocWhere = LocWhere & " AND FundoPrevFuncionarios.tpcalculo = " & PTipoCalculo
        Else
            LocWhere = LocWhere & " AND FundoPrevFuncionarios.tpcalculo IN(1,9)"
        End If
        If Not supCreateRecordset(LocWhere, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSoLeitura, glbPlataforma, LocRst) Then
            GoTo registroGrava
        End If
        ' The quoted '0' seeds the list the same way the FGTS branch list does. With splitting
        ' off, nothing is appended and the string trims to " AND cdLotacao IN('0')", which the
        ' delete below does not add anyway.
        LocStrWhereLotacoes = " AND cdLotacao IN('0',"
        Do Until LocRst.EOF
            If LocQuebraLotacao Then
                LocStrWhereLotacoes = LocStrWhereLotacoes & "'" & LocRst.Item("cdLotacao").Value & "',"
            End If
            LocRst.MoveNext()
        Loop
        LocRst.Close()

        LocStrWhereLotacoes = Mid(LocStrWhereLotacoes, 1, VB6Methods.Len6(LocStrWhereLotacoes) - 1) & ")"


pulaSelecaoLotacao:
        ' A failed delete either exits or jumps to the end, so the per-verba calls run only after
        ' the old rows are gone.
        If PGeral Then
            LocWhere = "DELETE * FROM FundoPrevRateio"
            LocWhere = LocWhere & " WHERE inCompetencia13 = " & If(LocCompetencia13, -1, 0)
            If Not supCreateRecordset(LocWhere, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsExecSQL, glbPlataforma) Then
                Exit Sub
            End If
        Else
            LocWhere = "DELETE * FROM FundoPrevRateio"
            LocWhere = LocWhere & " WHERE inCompetencia13 = " & If(LocCompetencia13, -1, 0)
            If LocQuebraLotacao Then
                LocWhere = LocWhere & LocStrWhereLotacoes
            End If
            If Not supCreateRecordset(LocWhere, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsExecSQL, glbPlataforma) Then
                GoTo registroGrava
            End If
        End If

        ' There is one call per loaded verba, each passing its code, tipo, fundo and target field
        ' name.
        For idx2 = 1 To VB6ArrayMethods.UBound6(LocVerbasPrev, 1)
            FundoPrevCalculaRateioVerba(PTipoCalculo, PGeral, PTabelaSelecaoCalculo, LocVerbasPrev(idx2))
        Next
registroGrava:

    End Sub

    ''' <summary>
    ''' With matrícula 0 it runs a delete for the whole competência at once and returns an empty
    ''' string. Otherwise it executes nothing and returns a delete for one employee contract, ending
    ''' in ";".
    ''' </summary>
    Public Function GPSDeletaRateio(pcdMatricula As Double, pSqContrato As Short, PtpCalculo As Short, PCompetencia13 As Short) As String
        Dim LocWhere As String = ""

        If pcdMatricula = 0 Then
            LocWhere = "DELETE * FROM GPSFuncionarios"
            'Correção de 33311 Retirado o Ilike, pois Níveis de Isolamento estão causando dead lock devido ao uso do like
            If PtpCalculo = 6 Then
                LocWhere = LocWhere & " WHERE inCompetencia13 = -1"
            Else
                LocWhere = LocWhere & " WHERE inCompetencia13 = 0"
            End If
            LocWhere = LocWhere & " AND tpCalculo = " & PtpCalculo

            If Not supCreateRecordset(LocWhere, 0, glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC, TipoRecordset.trsExecSQL,
                                  glbPlataforma) Then

                ' If the delete fails, the function leaves without setting a value, so the caller
                ' gets Nothing instead of an empty string.
                Exit Function
            End If

            Return ""
        End If

        ' For example, matrícula 1234, contrato 1, competência 0 and tipo 1 give DELETE FROM
        ' GPSFuncionarios WHERE cdMatricula = 1234 AND sqContrato = 1 AND inCompetencia13 = 0 AND
        ' tpCalculo IN(9, 1);
        LocWhere = "DELETE FROM GPSFuncionarios"
        LocWhere = LocWhere & " WHERE cdMatricula = " & pcdMatricula
        LocWhere = LocWhere & " AND sqContrato = " & pSqContrato
        LocWhere = LocWhere & " AND inCompetencia13 = " & PCompetencia13
        LocWhere = LocWhere & " AND tpCalculo IN(9, " & PtpCalculo & ")"

        Return LocWhere & ";"
    End Function

    ''' <summary>
    ''' Follows the same rules as GPSDeletaRateio, applied to FGTSFuncionarios. Matrícula 0 runs an
    ''' immediate delete for the whole competência and returns "" (Nothing on failure); any other
    ''' matrícula returns a single-contract statement ending in ";".
    ''' </summary>
    Public Function FGTSDeletaRateio(pcdMatricula As Double, pSqContrato As Short, PtpCalculo As Short, PCompetencia13 As Short) As String
        Dim LocWhere As String = ""

        If pcdMatricula = 0 Then
            LocWhere = "DELETE * FROM FGTSFuncionarios"
            'Correção de 33311 Retirado o Ilike, pois Níveis de Isolamento estão causando dead lock devido ao uso do like
            If PtpCalculo = 6 Then
                LocWhere = LocWhere & " WHERE inCompetencia13 = -1"
            Else
                LocWhere = LocWhere & " WHERE inCompetencia13 = 0"
            End If

            LocWhere = LocWhere & " AND tpCalculo = " & PtpCalculo

            If Not supCreateRecordset(LocWhere, 0, glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC, TipoRecordset.trsExecSQL,
                                  glbPlataforma) Then

                Exit Function
            End If

            Return ""
        End If

        LocWhere = "DELETE FROM FGTSFuncionarios"
        LocWhere = LocWhere & " WHERE cdMatricula = " & pcdMatricula
        LocWhere = LocWhere & " AND sqContrato = " & pSqContrato
        LocWhere = LocWhere & " AND inCompetencia13 = " & PCompetencia13
        LocWhere = LocWhere & " AND tpCalculo IN(9, " & PtpCalculo & ")"

        Return LocWhere & ";"
    End Function

    ''' <summary>
    ''' Unlike the GPS and FGTS versions, the result is Object, and a failed delete for the whole
    ''' competência is ignored; that branch returns Nothing. The single-contract statement is
    ''' returned without a trailing ";".
    ''' </summary>
    Public Function FundoPrevDeletaRateio(pcdMatricula As Double, pSqContrato As Short, PtpCalculo As Short, PCompetencia13 As Short) As Object
        Dim LocWhere As String = ""

        If pcdMatricula = 0 Then
            LocWhere = "DELETE * FROM FundoPrevFuncionarios"
            'Correção de 33311 Retirado o Ilike, pois Níveis de Isolamento estão causando dead lock devido ao uso do like
            If PtpCalculo = 6 Then
                LocWhere = LocWhere & " WHERE inCompetencia13 = -1"
            Else
                LocWhere = LocWhere & " WHERE inCompetencia13 = 0"
            End If
            LocWhere = LocWhere & " AND tpCalculo = " & PtpCalculo

            If Not supCreateRecordset(LocWhere, 0, glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC, TipoRecordset.trsExecSQL,
                                  glbPlataforma) Then

            End If
        Else

            LocWhere = "DELETE FROM FundoPrevFuncionarios"
            LocWhere = LocWhere & " WHERE cdMatricula = " & pcdMatricula
            LocWhere = LocWhere & " AND sqContrato = " & pSqContrato
            LocWhere = LocWhere & " AND inCompetencia13 = " & PCompetencia13
            LocWhere = LocWhere & " AND tpCalculo IN(9, " & PtpCalculo & ")"

            Return LocWhere
        End If

        Return Nothing
    End Function

End Module
