' Applies the 5170107 schema update to the company database inside one transaction. It first runs
' the state-specific TCE trigger update, chosen from the company's UF abbreviation, then adds the
' concurrent-absence flag to HISTORICOAFASTAMENTO, and only then records the new system and
' company version numbers. A failing step jumps to the rollback, so neither version number is
' stored unless every step before it succeeded.
Option Explicit On

Imports SULibrary
Imports VBLibrary

Module Version5170107Update

    Private locWorkSpaceEmpresa As VBLibrary.DAOWorkspace

    Public Sub AtualizaVersao5170107()

        Dim Versao As Integer
        Dim versaoEmpresa As Integer

        ' The reference date is read before the error handler and the transaction start, so a
        ' failure here is not routed to the rollback.
        glbDtRef = LeDataReferencia()

        On Error GoTo Erro_AtualizaVersao

        supBeginTrans()

        ' Its result is not checked; an error raised inside it reaches this method's handler and
        ' rolls back.
        Call Atualiza_TCE()

        If Not Criar_AfastamentoConcomitante() Then GoTo Erro_AtualizaVersao

        Versao = 5170107
        versaoEmpresa = 5170107

        ' Both version numbers are written only after the schema changes, so an interrupted run
        ' leaves the old version and can be repeated.
        If supAtualizaVersao(Versao, versaoEmpresa) = False Then GoTo Erro_AtualizaVersao
        If AtualizaVersaoEmpresa(Versao, versaoEmpresa) = False Then GoTo Erro_AtualizaVersao

        supCommitTrans()

        Exit Sub

Erro_AtualizaVersao:
        supRollback()
        Exit Sub

    End Sub

    Private Function Criar_AfastamentoConcomitante() As Boolean

        ' Starts as False so any early Exit Function reports failure and makes the caller roll
        ' back.
        Criar_AfastamentoConcomitante = False

        ' The column is added only when the audit check returns False, so running the update again
        ' changes nothing and still returns True.
        If Not AuditaBaseDados_AuditaDB("GP", "HISTORICOAFASTAMENTO", "inAfastConcomitante", "N", 1) Then
            glbSQL = "ALTER TABLE HISTORICOAFASTAMENTO ADD inAfastConcomitante SMALLINT NULL DEFAULT 0"
            If supExecutaSQL(glbSQL, _
                             512, _
                             glbDatabaseEmpresaODBC) = False Then
                subTrataErro()
                Exit Function
            End If

            ' Sets every existing absence row to 0 explicitly instead of relying only on the
            ' column default for rows that existed before the column.
            glbSQL = "UPDATE HISTORICOAFASTAMENTO SET inAfastConcomitante = 0"
            If supExecutaSQL(glbSQL, _
                             512, _
                             glbDatabaseEmpresaODBC) = False Then
                subTrataErro()
                Exit Function
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Picks the trigger class by UF abbreviation; for example "PR" gives clsTriggerTCEPR_Versao,
    ''' while any other or missing abbreviation falls back to clsTriggerTCE_DBClass.
    ''' </summary>
    Private Sub Atualiza_TCE()

        Dim siglaUF As String
        Dim locClass As clsTriggerTCE_DB

        siglaUF = RetornaSiglaUFEmpresa()
        If siglaUF = "SP" Then
            locClass = New clsTriggerTCESP_Versao
        ElseIf siglaUF = "ES" Then
            locClass = New clsTriggerTCEES_Versao
        ElseIf siglaUF = "PE" Then
            locClass = New clsTriggerTCEPE_Versao
        ElseIf siglaUF = "PR" Then
            locClass = New clsTriggerTCEPR_Versao
        ElseIf siglaUF = "SC" Then
            locClass = New clsTriggerFENRETEC_Versao
        ElseIf siglaUF = "RS" Then
            locClass = New clsTriggerTCERS_Versao
        Else
            locClass = New clsTriggerTCE_DBClass
        End If

        locClass.AtualizaVersao()

        locClass = Nothing

    End Sub

    Private Function RetornaSiglaUFEmpresa() As String

        Dim locRst1 As VBLibrary.DAORecordset

        ' Only the first joined company/branch row is used to find the UF.
        glbSQL = "SELECT * FROM Empresa, Filial WHERE Filial.cdFilial = Empresa.cdFilial "

        If supCreateRecordset(glbSQL, _
                              0, _
                              glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              TipoRecordset.Snapshot, _
                              glbPlataforma, _
                              locRst1) = ERRO_SUCESSO Then

            If locRst1.EOF = False Then
                glbSQL = "SELECT * FROM UnidadeFederacao"
                ' The country and UF codes are concatenated unquoted as numbers; for example
                ' cdPais 1 and cdUF 35 give "WHERE cdPais = 1 AND   cdUF =35".
                glbSQL = glbSQL & " WHERE cdPais = " & locRst1("cdPais").Value
                glbSQL = glbSQL & " AND   cdUF =" & locRst1("cdUF").Value

                ' This query runs against the main database rather than the company one, and its
                ' result is read from the shared glbSnapShot.
                If supCreateRecordset(glbSQL, _
                                      0, _
                                      glbDatabase, _
                                      glbDataBaseODBC, _
                                      TipoRecordset.Snapshot, _
                                      glbPlataforma) <> ERRO_SUCESSO Then
                    Exit Function
                End If

                If glbSnapShot.EOF = False Then
                    RetornaSiglaUFEmpresa = glbSnapShot("sgUF").Value
                End If

                glbSnapShot.Close()

            End If
            locRst1.Close()

        End If

    End Function

    ''' <summary>
    ''' Logs the failing SQL text together with the current error number and description.
    ''' </summary>
    Private Sub subTrataErro()

        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)

    End Sub


End Module
