' Payroll helper routines that query the company database through supCreateRecordset. They
' generate the next free sequence number below a limit, compute the last day of a month, check a
' screen permission through a tagged toolbar button on the main window, read whether intranet
' logon applies, and copy the absence-reason tables into per-month history. The shared globals
' glbDtRef, glbSQL, glbPlataforma and the company connection globals must be set before these
' routines are called.
Imports System.Data.Odbc
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32
Imports VBLibrary
Imports SULibrary

Partial Public Module modGPLIB

    ''' <summary>
    ''' Returns the next sequence number for parNmCampo in parnmTabela, or 0 when any query fails. A
    ''' failure inside the search loop jumps to Sair before the result is assigned, so the caller
    ''' also gets 0 in that case.
    ''' </summary>
    Public Function GeraProxSq(ByVal parLimite As Integer, ByVal parnmTabela As String, ByVal parNmCampo As String, Optional ByVal parAndWhere As String = "") As Integer
        Dim Sql As String, rc As Integer, rsc As DAORecordset

        ' The first query takes the highest value below parLimite plus one. When no row matches,
        ' MAX is NULL and the candidate becomes 1.
        Sql = "SELECT MAX(" & parNmCampo & ") + 1 AS ProxCd FROM " & parnmTabela & " Where "
        Dim lngProxCd As Integer = 0
        GeraProxSq = 0

        Sql = Sql & parNmCampo & " < " & parLimite
        ' parAndWhere is appended directly after the limit test, so it must bring its own leading
        ' space and AND connector.
        Sql = Sql & parAndWhere
        rc = supCreateRecordset(Sql, 0, Torravo.GP.modComum.glbDataBaseEmpresa, Torravo.GP.modComum.glbDatabaseEmpresaODBC, TipoRecordset.RSOPEN_CLIENTE_ESTATICO, glbPlataforma, rsc)
        If rc = RC_SUCESSO Then
            If IsNull(rsc("ProxCd").Value) Then
                lngProxCd = 1
            Else
                lngProxCd = rsc("ProxCd").Value
            End If
            Call rsc.Close()
            ' The candidate is checked against the whole table without parAndWhere. So a candidate
            ' computed from filtered rows can still collide with a row that the filter excluded.
            Sql = "SELECT TOP 1 " & parNmCampo & " AS PROXCD FROM " & parnmTabela
            Sql = Sql & " Where " & parNmCampo & " = " & lngProxCd
            rc = supCreateRecordset(Sql, 0, Torravo.GP.modComum.glbDataBaseEmpresa, Torravo.GP.modComum.glbDatabaseEmpresaODBC, TipoRecordset.RSOPEN_CLIENTE_ESTATICO, glbPlataforma, rsc)
            If rc = RC_SUCESSO Then
                ' On a collision the search restarts at 1 and tests 1, 2, 3 and so on until a
                ' value is absent. For example, if the table holds 1, 2, 4 and the candidate is
                ' taken, the loop probes 1, 2 and 3 and returns 3.
                If Not rsc.EOF Then
                    lngProxCd = 0
                    Do While Not (rsc.EOF)
                        lngProxCd = lngProxCd + 1
                        Sql = "SELECT TOP 1 " & parNmCampo & " AS PROXCD FROM " & parnmTabela
                        Sql = Sql & " Where " & parNmCampo & " = " & lngProxCd
                        rc = supCreateRecordset(Sql, 0, Torravo.GP.modComum.glbDataBaseEmpresa, Torravo.GP.modComum.glbDatabaseEmpresaODBC, TipoRecordset.RSOPEN_CLIENTE_ESTATICO, glbPlataforma, rsc)
                        ' Each probe replaces rsc with a fresh recordset, and its EOF decides
                        ' whether to keep counting.
                        If Not rc = RC_SUCESSO Then GoTo Sair
                    Loop
                End If
                ' When the candidate was already free, it is returned unchanged. For example, with
                ' rows 1, 2, 5 under a limit of 10 the result is 6.
                GeraProxSq = lngProxCd
            End If
        End If
Sair:
    End Function

    ''' <summary>
    ''' Works for any day of the month, because the day part of parData is dropped first.
    ''' </summary>
    Public Function RetornaUltimoDiaMes(ByVal parData As Date) As Date
        Dim P_Data As Date

        ' Goes from the first of the month to the first of the next month and then back one day.
        ' For example, any day in April gives April 1, then May 1, then April 30, so month lengths
        ' and leap years come from date arithmetic.
        P_Data = VB6VariantMethods.DateAdd6("m", 1, DateSerial(Year(parData), Month(parData), 1))
        RetornaUltimoDiaMes = VB6VariantMethods.DateAdd6("d", -1, P_Data)
    End Function
    ''' <summary>
    ''' Returns True when the user may open the screen for parExe. It also returns True for
    ''' executables it does not recognise, and returns False when the button bar already has a
    ''' Valida button.
    ''' </summary>
    Private Function Tela_ValidaPermissao(ByVal parExe As String, ByVal parMenu As String) As Boolean
        Dim P_Ret As Boolean

        P_Ret = False

        ' The mapping and the authorization check run only when ButtonExists reports no Valida
        ' button. Otherwise P_Ret keeps its initial False.
        If Not (mdiPrincipal.sbbButtonBar.ButtonExists("Valida")) Then
            ' UCase makes the executable match case-insensitive. Each known executable stores its
            ' menu name in the Valida button's Tag, which supVerificaAutorizacao then receives.
            Select Case UCase(parExe)
                Case "GPPE.EXE"
                    mdiPrincipal.sbbButtonBar.Buttons("Valida").Tag = "MenuPessoa"
                Case "GPCT.EXE"
                    mdiPrincipal.sbbButtonBar.Buttons("Valida").Tag = "menuContratos"
                Case "GPMV.EXE"
                    mdiPrincipal.sbbButtonBar.Buttons("Valida").Tag = "menuMovimento"
                Case "GPVE.EXE"
                    mdiPrincipal.sbbButtonBar.Buttons("Valida").Tag = "menuVerbas"
                Case "GPFP.EXE"
                    mdiPrincipal.sbbButtonBar.Buttons("Valida").Tag = "menuFolha"
                Case "GPFE.EXE"
                    mdiPrincipal.sbbButtonBar.Buttons("Valida").Tag = "menuFerias"
                Case "GP13.EXE"
                    mdiPrincipal.sbbButtonBar.Buttons("Valida").Tag = "mnuDecimo"
                Case "GPRE.EXE"
                    mdiPrincipal.sbbButtonBar.Buttons("Valida").Tag = "menuRescisao"
                Case "GPLI.EXE"
                    mdiPrincipal.sbbButtonBar.Buttons("Valida").Tag = "menuLiquido"
                Case "GPPV.EXE"
                    mdiPrincipal.sbbButtonBar.Buttons("Valida").Tag = "menuProvisao"
                ' Executables outside the list skip the authorization call entirely and are
                ' allowed.
                Case Else
                    P_Ret = True
                    GoTo Sair
            End Select

            ' The result of supVerificaAutorizacao is the final answer for mapped executables.
            If supVerificaAutorizacao(mdiPrincipal.sbbButtonBar.Buttons("Valida"), "") = False Then
                P_Ret = False
            Else
                P_Ret = True
            End If
        End If

Sair:
        Tela_ValidaPermissao = P_Ret

    End Function

    ''' <summary>
    ''' Reads the intranet pay-slip parameter from glbDatabase rather than the company database. It
    ''' returns False when the query fails.
    ''' </summary>
    Public Function UtilizaLogonIntranet() As Boolean
        Dim glbSQL As String
        Dim rc As Integer
        Dim rsc As DAORecordset

        ' This local glbSQL shadows the global of the same name, so building this query leaves the
        ' shared SQL text untouched.
        glbSQL = "Select * from ContraChequeIntranetParametro "

        UtilizaLogonIntranet = False
        rc = supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RSOPEN_CLIENTE_ESTATICO, glbPlataforma, rsc)
        If rc = RC_SUCESSO Then
            ' Only the first row's inLogonIntranet is read, and only the value 1 counts as
            ' enabled.
            If Not rsc.EOF Then
                If rsc("inLogonIntranet").Value = 1 Then
                    UtilizaLogonIntranet = True
                End If
            Else
                ' With no parameter row at all, intranet logon is assumed to be in use.
                UtilizaLogonIntranet = True
            End If
            rsc.Close()
        End If

    End Function
    ''' <summary>
    ''' Rebuilds the history snapshot of absence reasons and their intervals for the month and year
    ''' of glbDtRef. Each step runs only if the previous one succeeded, so a failure leaves the
    ''' later tables as they were.
    ''' </summary>
    Public Sub CarregaMotivoAfastamentoCompetencia()
        ' The snapshot for that month and year is deleted before inserting. Running the routine
        ' twice for the same reference month therefore replaces the rows instead of duplicating
        ' them.
        glbSQL = "DELETE FROM MOTIVOAFASTAMENTO_HISTORICO"
        glbSQL = glbSQL & " where nrMes = " & Month(glbDtRef)
        glbSQL = glbSQL & " and nrAno = " & Year(glbDtRef)
        If supCreateRecordset(glbSQL, 0, Torravo.GP.modComum.glbDataBaseEmpresa, Torravo.GP.modComum.glbDatabaseEmpresaODBC, TipoRecordset.RSOPEN_CLIENTE_DADOS, glbPlataforma) = RC_SUCESSO Then
            ' The INSERT ... SELECT copies every current MotivoAfastamento row, with the reference
            ' month and year injected as literal columns.
            glbSQL = "Insert into MOTIVOAFASTAMENTO_HISTORICO "
            glbSQL = glbSQL & " (cdAfastamento, nrMes, nrAno, dsAfastamento, cdTipoMedia, inSexo, cdVerbaAfastamentoAno, nrMesCalculo,"
            glbSQL = glbSQL & "   inBloqueioMvtoAfast, inPagaSalFamInicio, inAfastMaternidadeFundoPrev, inParticipaSefip,"
            glbSQL = glbSQL & "   nrDiasReincidenciaAfast, cdSefipReincidencia, inMovimentoCedencia, nrOcorrencias, inAcaoOcorrencias,"
            glbSQL = glbSQL & "   inConsideraCIDAfastamento, inAuxilioDoencaINSS, inDesconsideraAfastAnt, codMotAfast_eSocial)"
            glbSQL = glbSQL & " SELECT "
            glbSQL = glbSQL & "   cdAfastamento,"
            ' Month and Year are concatenated as plain numbers, so nrMes ranges from 1 to 12. The
            ' next line stamps nrAno the same way.
            glbSQL = glbSQL & Month(glbDtRef) & " As nrMes,"
            glbSQL = glbSQL & Year(glbDtRef) & " As nrAno,"
            glbSQL = glbSQL & "   dsAfastamento,"
            glbSQL = glbSQL & "   cdTipoMedia,"
            glbSQL = glbSQL & "   inSexo,"
            glbSQL = glbSQL & "   cdVerbaAfastamentoAno,"
            glbSQL = glbSQL & "   nrMesCalculo,"
            glbSQL = glbSQL & "   inBloqueioMvtoAfast,"
            glbSQL = glbSQL & "   inPagaSalFamInicio,"
            glbSQL = glbSQL & "   inAfastMaternidadeFundoPrev,"
            glbSQL = glbSQL & "   inParticipaSefip,"
            glbSQL = glbSQL & "   nrDiasReincidenciaAfast,"
            glbSQL = glbSQL & "   cdSefipReincidencia,"
            glbSQL = glbSQL & "   inMovimentoCedencia,"
            glbSQL = glbSQL & "   nrOcorrencias,"
            glbSQL = glbSQL & "   inAcaoOcorrencias,"
            glbSQL = glbSQL & "   inConsideraCIDAfastamento,"
            glbSQL = glbSQL & "   inAuxilioDoencaINSS, inDesconsideraAfastAnt, codMotAfast_eSocial"
            glbSQL = glbSQL & " FROM MotivoAfastamento WITH(NOLOCK) "

            If supCreateRecordset(glbSQL, 0, Torravo.GP.modComum.glbDataBaseEmpresa, Torravo.GP.modComum.glbDatabaseEmpresaODBC, TipoRecordset.RSOPEN_CLIENTE_DADOS, glbPlataforma) = RC_SUCESSO Then
                ' The interval history is refreshed only after the parent reasons were copied, so
                ' that intervals are stored for the same month and year as their reasons.
                glbSQL = "DELETE FROM MOTIVOAFASTAMENTOINTERVALO_HISTORICO"
                glbSQL = glbSQL & " where nrMes = " & Month(glbDtRef)
                glbSQL = glbSQL & " and nrAno = " & Year(glbDtRef)
                If supCreateRecordset(glbSQL, 0, Torravo.GP.modComum.glbDataBaseEmpresa, Torravo.GP.modComum.glbDatabaseEmpresaODBC, TipoRecordset.RSOPEN_CLIENTE_DADOS, glbPlataforma) = RC_SUCESSO Then
                    glbSQL = "Insert into MOTIVOAFASTAMENTOINTERVALO_HISTORICO "
                    glbSQL = glbSQL & "   (cdAfastamento, sqIntervalo, nrDiasDe, nrMes, nrAno, nrDiasAte, inPagaProporcionalV,"
                    glbSQL = glbSQL & "   inPerdeVAleTransporte, inPerdeTempoServico, inPerdeFerias, inPerde13Sal, inPagaProporcional,"
                    glbSQL = glbSQL & "   inPerdeAdiantamento, inPerdeContribSindical, cdFGTS, inSuspendeFerias, inGeraVacancia,"
                    glbSQL = glbSQL & "   inDeduzHorasTrab, cdRais, inAvaliacao, cdFGTSRetorno, inInterrompeFerias,"
                    glbSQL = glbSQL & "   cdVerbaHorasDia, cdVerbaHorasExced, cdVerbaHorasNot, cdVerbaHorasNotExced, inContaAte31,"
                    glbSQL = glbSQL & "   inContaFevAte30, inNaoAlteraPeriodoFerias)"
                    glbSQL = glbSQL & " SELECT "
                    glbSQL = glbSQL & "   cdAfastamento,"
                    glbSQL = glbSQL & "   sqIntervalo,"
                    glbSQL = glbSQL & "   nrDiasDe,"
                    glbSQL = glbSQL & Month(glbDtRef) & " As nrMes,"
                    glbSQL = glbSQL & Year(glbDtRef) & " As nrAno,"
                    glbSQL = glbSQL & "   nrDiasAte,"
                    glbSQL = glbSQL & "   inPagaProporcionalV,"
                    glbSQL = glbSQL & "   inPerdeVAleTransporte,"
                    glbSQL = glbSQL & "   inPerdeTempoServico,"
                    glbSQL = glbSQL & "   inPerdeFerias,"
                    glbSQL = glbSQL & "   inPerde13Sal,"
                    glbSQL = glbSQL & "   inPagaProporcional,"
                    glbSQL = glbSQL & "   inPerdeAdiantamento,"
                    glbSQL = glbSQL & "   inPerdeContribSindical,"
                    glbSQL = glbSQL & "   cdFGTS,"
                    glbSQL = glbSQL & "   inSuspendeFerias,"
                    glbSQL = glbSQL & "   inGeraVacancia,"
                    glbSQL = glbSQL & "   inDeduzHorasTrab,"
                    glbSQL = glbSQL & "   cdRais,"
                    glbSQL = glbSQL & "   inAvaliacao,"
                    glbSQL = glbSQL & "   cdFGTSRetorno,"
                    glbSQL = glbSQL & "   inInterrompeFerias,"
                    glbSQL = glbSQL & "   cdVerbaHorasDia,"
                    glbSQL = glbSQL & "   cdVerbaHorasExced,"
                    glbSQL = glbSQL & "   cdVerbaHorasNot,"
                    glbSQL = glbSQL & "   cdVerbaHorasNotExced,"
                    glbSQL = glbSQL & "   inContaAte31,"
                    glbSQL = glbSQL & "   inContaFevAte30,"
                    glbSQL = glbSQL & "   inNaoAlteraPeriodoFerias"
                    glbSQL = glbSQL & " FROM MotivoAfastamentoIntervalo WITH(NOLOCK) "

                    ' The return code of this last insert is ignored, so a failure here is not
                    ' reported to the caller.
                    Call supCreateRecordset(glbSQL, 0, Torravo.GP.modComum.glbDataBaseEmpresa, Torravo.GP.modComum.glbDatabaseEmpresaODBC, TipoRecordset.RSOPEN_CLIENTE_DADOS, glbPlataforma)
                End If
            End If
        End If
    End Sub
End Module
