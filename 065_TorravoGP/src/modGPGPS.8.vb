' Keeps one GpsPendente row of GPS amounts per activity type, competence date, branch, inscription
' type and inscription number, and reads the payment dates and destination payroll codes used in
' GPS processing. GuardaGPSPendente takes its amounts from the module-level LocVlINSSMes_GPS,
' LocVlEntidadesMes_GPS, LocVljurosMultaMes_GPS and LocVlTotalMes_GPS, so callers must fill these
' first. Every query is built as text in the shared glbSQL and run through supCreateRecordset
' against the company database. Option Compare Text makes VB string comparisons in this module
' case-insensitive.
Option Compare Text

Imports System.Data.Odbc
Imports Torravo.GP.modSQL
Imports VBLibrary
Imports VBLibrary.VB6
Imports VBLibrary.VBRUN
Imports VBLibrary.VBRUN.Global
Imports VBLibrary.VBRUN.FileSystem
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Public Module modGPGPS
    '----------------------------------------------------------------------
    Private Sub GuardaGPSPendente(PFilial, PtpAtividade, PdtCompetencia, PtpInscricao, PnrInscricao)
        ' Any runtime error, including a CDbl failure on a non-numeric argument, goes to
        ' Trata_Erro.
        On Error GoTo Trata_Erro
        '----------------------------------------------------------------------
        Dim LocRst As DAORecordset
        '----------------------------------------------------------------------
        glbSQL = "Select * From GpsPendente WITH(NOLOCK) Where "
        ' Only the first character of the activity type is part of the key.
        glbSQL = glbSQL & " TpAtividade = """ & Left(PtpAtividade, 1) & """"
        ' Date literals are written month first between # signs, so they do not depend on the
        ' machine's date settings.
        glbSQL = glbSQL & " AND dtCompetencia = #" & VB6Methods.Format6(PdtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND CdFilial = " & CDbl(PFilial)
        glbSQL = glbSQL & " AND tpInscricao = " & CDbl(PtpInscricao)
        glbSQL = glbSQL & " AND NrInscricao = " & CDbl(PnrInscricao)
        ' If the lookup cannot be opened, nothing is written and the mouse pointer is reset.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma, LocRst) Then
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' No matching row means an insert. Otherwise the same key is updated with the current
        ' amounts, and both emission dates go back to null, as on a fresh insert.
        If LocRst.EOF Then
            glbSQL = "INSERT INTO GpsPendente ("
            glbSQL = glbSQL & "DtCompetencia, "
            glbSQL = glbSQL & "TpAtividade, "
            glbSQL = glbSQL & "CdFilial, "
            glbSQL = glbSQL & "tpInscricao, "
            glbSQL = glbSQL & "NrInscricao, "
            glbSQL = glbSQL & "VlINSS, "
            glbSQL = glbSQL & "VlEntidades, "
            glbSQL = glbSQL & "VlJuros, "
            glbSQL = glbSQL & "VlTotal, "
            glbSQL = glbSQL & "DtCompetenciaEmitida, "
            glbSQL = glbSQL & "DtEmissao) VALUES ("
            glbSQL = glbSQL & "#" & VB6Methods.Format6(PdtCompetencia, "mm/dd/yyyy", 0, 0) & "#, "
            glbSQL = glbSQL & "'" & Left(UCase(PtpAtividade), 1) & "', "
            glbSQL = glbSQL & CDbl(PFilial) & ", "
            glbSQL = glbSQL & CDbl(PtpInscricao) & ", "
            glbSQL = glbSQL & CDbl(PnrInscricao) & ", "
            ' Amounts go through supConverteNumeroFormatoAmericano so the SQL text receives them
            ' in American number format.
            glbSQL = glbSQL & supConverteNumeroFormatoAmericano(LocVlINSSMes_GPS) & ", "
            glbSQL = glbSQL & supConverteNumeroFormatoAmericano(LocVlEntidadesMes_GPS) & ", "
            glbSQL = glbSQL & supConverteNumeroFormatoAmericano(LocVljurosMultaMes_GPS) & ", "
            glbSQL = glbSQL & supConverteNumeroFormatoAmericano(LocVlTotalMes_GPS) & ", "
            glbSQL = glbSQL & " null, "
            glbSQL = glbSQL & " null"
            glbSQL = glbSQL & " )"
        Else
            ' The SET list rewrites the key columns with the same values the WHERE clause matches
            ' on.
            glbSQL = "UPDATE GpsPendente WITH(ROWLOCK) SET "
            glbSQL = glbSQL & "DtCompetencia = #" & VB6Methods.Format6(PdtCompetencia, "mm/dd/yyyy", 0, 0) & "#, "
            glbSQL = glbSQL & "TpAtividade = '" & Left(UCase(PtpAtividade), 1) & "', "
            glbSQL = glbSQL & "CdFilial = " & CDbl(PFilial) & ", "
            glbSQL = glbSQL & "tpInscricao = " & CDbl(PtpInscricao) & ", "
            glbSQL = glbSQL & "NrInscricao = " & CDbl(PnrInscricao) & ", "
            glbSQL = glbSQL & "VlINSS = " & supConverteNumeroFormatoAmericano(LocVlINSSMes_GPS) & ", "
            glbSQL = glbSQL & "VlEntidades = " & supConverteNumeroFormatoAmericano(LocVlEntidadesMes_GPS) & ", "
            glbSQL = glbSQL & "VlJuros = " & supConverteNumeroFormatoAmericano(LocVljurosMultaMes_GPS) & ", "
            glbSQL = glbSQL & "VlTotal = " & supConverteNumeroFormatoAmericano(LocVlTotalMes_GPS) & ", "
            glbSQL = glbSQL & "DtCompetenciaEmitida =  null, "
            glbSQL = glbSQL & "DtEmissao =  null"
            glbSQL = glbSQL & " Where "
            glbSQL = glbSQL & " TpAtividade = """ & Left(PtpAtividade, 1) & """"
            glbSQL = glbSQL & " AND dtCompetencia = #" & VB6Methods.Format6(PdtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " AND CdFilial = " & CDbl(PFilial)
            glbSQL = glbSQL & " AND tpInscricao = " & CDbl(PtpInscricao)
            glbSQL = glbSQL & " AND NrInscricao = " & CDbl(PnrInscricao)
        End If
        ' This statement performs the insert or update. The Sub exits whichever branch is taken.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Escrita, glbPlataforma)) = 0 Then
            Exit Sub
        End If
        Exit Sub
        '----------------------------------------------------------------------
Trata_Erro:
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        ' supVerificaErro chooses the recovery: 1 reruns the failing statement with Resume, 2
        ' calls supLimpaForm, and any other value just leaves the Sub.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Nothing)
        End Select
    End Sub
    Function BuscaDataPagto13GPS(pcdMatricula As Object, pSqContrato As Object, PdtCompetencia As Object, PVerifica13Anual As Boolean) As String
        ' An empty string is returned when the query fails or finds no row.
        BuscaDataPagto13GPS = ""
        '---------------------------------------------------------------------------------
        glbSQL = $"SELECT dtPagamento FROM FichaFinanceira
        WHERE cdMatricula = {CDbl(pcdMatricula)}
        AND sqContrato = {CDbl(pSqContrato)}
        AND vlMensal > 0
        AND cdVerba in(1013,1245)
        AND tpCalculo = 6
        AND YEAR(dtCompetencia) = {VB6Methods.Format6(PdtCompetencia, "yyyy", 0, 0)}"
        Dim LocRsPri As DAORecordset
        ' The block runs only when supCreateRecordset reports success.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma, LocRsPri)) = 0 Then
            If LocRsPri.EOF = False Then
                ' With no ORDER BY, the date comes from whichever matching row the database
                ' returns first, converted to a string.
                BuscaDataPagto13GPS = LocRsPri!DtPagamento.Value
            End If
            LocRsPri.Close()
        End If
    End Function
    Public Function BuscaVerbaDestinoGPS(PPesquisa)
        ' Val reads the leading number of the argument, so "1013abc" becomes 1013 and an empty
        ' string becomes 0. Only mappings with cdVinculoEmpregaticio 0 are searched.
        glbSQL = "Select * from VinculoEmpregaticioVerba where cdVinculoEmpregaticio = 0 and cdVerbaOrigem = " & Val(PPesquisa)
        Dim LocRst As DAORecordset
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                              TipoRecordset.SomenteLeitura, glbPlataforma, LocRst)) = 0 Then
            If LocRst.EOF = False Then
                ' When no mapping exists or the query fails, the untyped return value stays
                ' Nothing.
                BuscaVerbaDestinoGPS = LocRst!cdverbaDestino.Value
            End If
            LocRst.Close()
        End If
    End Function
    Public Function funVerbaDestinoGPS(PPesquisa)
        ' This runs the same query and returns the same result as BuscaVerbaDestinoGPS.
        glbSQL = "Select * from VinculoEmpregaticioVerba where cdVinculoEmpregaticio = 0 and cdVerbaOrigem = " & Val(PPesquisa)
        Dim LocRst As DAORecordset
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                              TipoRecordset.SomenteLeitura, glbPlataforma, LocRst)) = 0 Then
            If LocRst.EOF = False Then
                funVerbaDestinoGPS = LocRst!cdverbaDestino.Value
            End If
            LocRst.Close()
        End If
    End Function
    '----------------------------------------------------------------------
End Module
