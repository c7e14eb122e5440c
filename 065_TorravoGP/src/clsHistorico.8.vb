' Stores and reads two encrypted dates in the Empresa table (the NBCASP plan start date and the
' history maintenance lock date), each saved next to a checksum column. Writers encrypt the date
' with supCriptografaXOR and the shared key dsChaveCriptografia, then store an MD5 checksum of
' that ciphertext joined to the creation date of the EMPRESA table. Readers recompute the checksum
' from the stored ciphertext and return the decrypted date only when it matches, otherwise the
' sentinel 31/12/2999. Because the creation date is part of the checksum, recreating the table
' changes every checksum it yields from then on.
Option Strict Off
Option Explicit On

Imports SUControls
Imports SULibrary
Imports SULibrary.modSUCRYPTO
Imports SULibrary.modSUERRO
Imports SULibrary.modSUSQL
Imports SULibrary.modSUMessageBox
Imports System.Windows.Forms
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Class clsHistorico

    ''' <summary>
    ''' Armazena na base de dados o criptografia da data de implantação do novo plano de contas
    ''' </summary>
    ''' <returns>boolean - TRUE: se a gravação foi efetuada; FALSE: se não foi gravado</returns>
    Public Function NBCASPData_Grava(parData As String) As Boolean

        Dim Resp As Boolean
        Dim wrkCRC As String = ""
        Dim wrkCriptografia As String
        Dim wrkSQL As String

        wrkCriptografia = ""

        Try

            If Not zzzVerificaCalculoPeloGPnaEmpresa(parData) Then
                Call zzzRecriaTabelaEmpresa()
            End If

            Resp = False
            wrkCriptografia = supCriptografaXOR(parData, dsChaveCriptografia)
            wrkCRC = zzzNBCASP_Calcula_Crc(wrkCriptografia)
            ' The UPDATE has no WHERE clause and so applies to every row of Empresa. Single quotes
            ' are doubled so that ciphertext containing one stays inside the SQL literal.
            wrkSQL = "UPDATE Empresa SET dtNBCASP = '" & Replace(wrkCriptografia, "'", "''") & "'" & ", crcNBCASP = '" & Replace(wrkCRC, "'", "''") & "'"
            Call supCreateRecordset(wrkSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExtInsertUpdateDelete, glbPlataforma)
            Resp = True

        Catch ex As System.Exception
            Resp = False
        End Try

        Return Resp

    End Function
    ''' <summary>
    ''' Armazena na base de dados o criptografia da data de bloqueio a manutenção de históricos
    ''' </summary>
    ''' <returns>boolean - TRUE: se a gravação foi efetuada; FALSE: se não foi gravado</returns>
    Public Function DataBloqueio_Grava(parData As String) As Boolean

        Dim Resp As Boolean
        Dim wrkCRC As String = ""
        Dim wrkCriptografia As String
        Dim wrkSQL As String

        wrkCriptografia = ""
        ' Unlike NBCASPData_Grava, this does not check or recreate the table first, so the
        ' checksum uses the current creation date.
        Try
            Resp = False
            wrkCriptografia = supCriptografaXOR(parData, dsChaveCriptografia)
            wrkCRC = zzzNBCASP_Calcula_Crc(wrkCriptografia)
            'atualizar dados
            wrkSQL = "UPDATE Empresa SET dtBloqueioManutencao = '" & Replace(wrkCriptografia, "'", "''") & "'" & ", crcdtBloqueioManutencao = '" & Replace(wrkCRC, "'", "''") & "'"
            Call supCreateRecordset(wrkSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExtInsertUpdateDelete, glbPlataforma)
            Resp = True
        Catch ex As System.Exception
            Resp = False
        End Try
        Return Resp
    End Function
    ''' <summary>
    ''' Recupera da base de dados a data de implantação do plano de contas, caso não encontre retorna 31/12/2999
    ''' </summary>
    Public Function NBCASPData_Leitura() As String

        Dim dtaNBCASP_crypt As String
        Dim strSQL As String
        Dim rs As DAORecordset

        dtaNBCASP_crypt = vbNullString
        strSQL = "SELECT dtNBCASP, crcNBCASP FROM EMPRESA"

        If supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExtOpenRead, modSUSQL.glbPlataforma, rs) = DAOERROR_NOERROR Then
            If Not rs.EOF Then
                ' A null column jumps to the label without setting the function result, so the
                ' caller receives the String default rather than the local "Null" text.
                If IsNull(rs.Fields("dtNBCASP").Value) Then
                    dtaNBCASP_crypt = "Null"
                    rs.Close()
                    GoTo data_nbcasp_retorno
                Else
                    dtaNBCASP_crypt = supDescriptografaXOR(CStr(rs.Fields("dtNBCASP").Value), dsChaveCriptografia)
                End If
            Else
                ' When there is no row, the far-future sentinel is returned, so date comparisons
                ' against it treat the plan as not yet in effect.
                NBCASPData_Leitura = "31/12/2999"
                rs.Close()
                GoTo data_nbcasp_retorno
            End If
            ' The checksum is recomputed from the stored ciphertext, matching how NBCASPData_Grava
            ' built it. If the data or the table's creation date has changed since the save, it
            ' falls back to 31/12/2999.
            If zzzNBCASP_Calcula_Crc(rs.Fields("dtNBCASP").Value) = rs.Fields("crcNBCASP").Value Then
                NBCASPData_Leitura = dtaNBCASP_crypt
            Else
                NBCASPData_Leitura = "31/12/2999"
            End If
            rs.Close()
        End If

data_nbcasp_retorno:

    End Function
    ''' <summary>
    ''' Recupera da base de dados a data de bloqueio a manutenção de históricos, caso não encontre retorna 31/12/2999
    ''' </summary>
    ''' <returns>string - data de bloqueio no formato DD/MM/YYYY</returns>
    Public Function DataBloqueio_Leitura() As String

        Dim bloqMnt_Dta As String
        Dim strSQL As String
        Dim rs As DAORecordset

        bloqMnt_Dta = vbNullString
        strSQL = "SELECT dtBloqueioManutencao, crcdtBloqueioManutencao FROM EMPRESA"

        ' If the query fails, the result is never assigned and the String default is returned.
        If supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExtOpenRead, modSUSQL.glbPlataforma, rs) = DAOERROR_NOERROR Then
            If Not rs.EOF Then
                If IsNull(rs.Fields("dtBloqueioManutencao").Value) Then
                    bloqMnt_Dta = "Null"
                    rs.Close()
                    GoTo data_bloqMnt_retorno
                Else
                    bloqMnt_Dta = supDescriptografaXOR(CStr(rs.Fields("dtBloqueioManutencao").Value), dsChaveCriptografia)
                End If
            Else
                DataBloqueio_Leitura = "31/12/2999"
                rs.Close()
                GoTo data_bloqMnt_retorno
            End If
            ' The same ciphertext plus table-creation-date check as in NBCASPData_Leitura decides
            ' between the decrypted date and 31/12/2999.
            If zzzNBCASP_Calcula_Crc(rs.Fields("dtBloqueioManutencao").Value) = rs.Fields("crcdtBloqueioManutencao").Value Then
                DataBloqueio_Leitura = bloqMnt_Dta
            Else
                DataBloqueio_Leitura = "31/12/2999"
            End If
            rs.Close()
        End If

data_bloqMnt_retorno:

    End Function
    ''' <summary>
    ''' Recupera a data de bloqueio de manutenção
    ''' </summary>
    ''' <returns>string - data (DD/MM/YYYY) de bloqueio de manutenção</returns>
    Public Function NBCASPData_DataBloqueio() As String
        ' This delegates directly, so it has the same fallbacks as DataBloqueio_Leitura.
        Return DataBloqueio_Leitura()
    End Function

    Private Function zzzRecriaTabelaEmpresa()

        Dim wrkSQL As String

        If supTrataDependenciaTabela(Nothing, glbDatabaseEmpresaODBC, modSUSQL.glbPlataforma, "Empresa", "", 2) Then

            supBeginTrans()

            ' The four statements run as one batch: copy to Empresa_work, drop, copy back, then
            ' drop the copy. This gives Empresa a new creation date in sysobjects.
            wrkSQL = " SELECT * INTO Empresa_work FROM Empresa "
            wrkSQL = wrkSQL & " DROP TABLE Empresa "
            wrkSQL = wrkSQL & " SELECT * INTO Empresa FROM Empresa_work "
            wrkSQL = wrkSQL & " DROP TABLE Empresa_work "

            If supCreateRecordset(wrkSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExtInsertUpdateDelete, modSUSQL.glbPlataforma) <> DAOERROR_NOERROR Then
                Call supRollback()
            Else
                Call supCommitTrans()
            End If

        End If

    End Function

    Private Function zzzNBCASP_Calcula_Crc(ByVal parData As String) As String

        Dim Resp As String
        Dim wrkDtCriacaoTabela As String
        Dim wrkObjeto As SULibrary.clsSeguranca

        ' Looking up the creation date here makes the checksum depend on when EMPRESA was last
        ' created, not only on the data.
        wrkDtCriacaoTabela = zzzfunObtemDataCriacaoTabela("EMPRESA")

        wrkObjeto = New SULibrary.clsSeguranca
        ' For example, ciphertext "X" and creation date "D" produce the MD5 signature of "XD".
        Resp = wrkObjeto.AssinaturaMD5EmString(parData & wrkDtCriacaoTabela)

        Return Resp

    End Function

    Private Function zzzfunObtemDataCriacaoTabela(ByVal parTabela As String) As String

        Dim wrkSelectTr As String
        Dim wrkDtCriacaoTabela As String
        Dim asgRs As DAORecordset

        wrkSelectTr = "SELECT crdate FROM sysobjects WHERE name = " & Chr(34) & parTabela & Chr(34)
        ' This sentinel is kept when the query fails or sysobjects has no row for the name.
        wrkDtCriacaoTabela = CStr("31/12/2999")

        If supCreateRecordset(wrkSelectTr, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExtOpenRead, modSUSQL.glbPlataforma, asgRs) = DAOERROR_NOERROR Then
            If Not asgRs.EOF Then
                wrkDtCriacaoTabela = asgRs.Fields("crdate").Value
            End If
            asgRs.Close()
        End If

        Return wrkDtCriacaoTabela

    End Function

    Public Function VerificaDataNBCASP(pardtCompetencia As String) As Boolean

        Dim Resp As Boolean
        Resp = False

        ' This also refreshes glfDataNBCASP, which is shared state, on every call.
        glfDataNBCASP = NBCASPData_Leitura()
        ' Both dates are reformatted year-first so that string comparison follows chronological
        ' order. For example, competence 15/03/2024 becomes "2024/03/15", which is below the
        ' fallback "2999/12/31", so the result is False.
        If Format6(pardtCompetencia, "YYYY/MM/DD", 0, 0) >= Format6(glfDataNBCASP, "YYYY/MM/DD", 0, 0) Then
            Resp = True
        End If

        Return Resp

    End Function

End Class
