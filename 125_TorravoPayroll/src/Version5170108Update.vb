' Applies the 5170108 update in one transaction, running only the state-specific TCE trigger
' update and then recording system and company version 5170108. The TCE class is chosen from the
' UF abbreviation, which is looked up through the company's branch. Any failed version write jumps
' to the rollback.
Option Explicit On

Imports SULibrary
Imports VBLibrary

Module Version5170108Update

    Private locWorkSpaceEmpresa As VBLibrary.DAOWorkspace

    Public Sub AtualizaVersao5170108()

        Dim Versao As Integer
        Dim versaoEmpresa As Integer

        glbDtRef = LeDataReferencia()

        On Error GoTo Erro_AtualizaVersao

        ' The transaction covers the trigger update and both version writes, so a failure in
        ' either version write undoes all of them.
        supBeginTrans()

        ' The result is not checked; only an error raised inside the call leads to the rollback.
        Call Atualiza_TCE()

        Versao = 5170108
        versaoEmpresa = 5170108

        ' The company version is written only if the system version write succeeded.
        If supAtualizaVersao(Versao, versaoEmpresa) = False Then GoTo Erro_AtualizaVersao
        If AtualizaVersaoEmpresa(Versao, versaoEmpresa) = False Then GoTo Erro_AtualizaVersao

        supCommitTrans()

        Exit Sub

Erro_AtualizaVersao:
        supRollback()
        Exit Sub

    End Sub

    ''' <summary>
    ''' Dispatches on the abbreviation. SP, ES, PE, PR and RS each get their own class, SC gets
    ''' clsTriggerFENRETEC_Versao, and everything else, including no abbreviation, gets
    ''' clsTriggerTCE_DBClass.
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

        ' Releases the reference once the update has run.
        locClass = Nothing

    End Sub

    ''' <summary>
    ''' Returns Nothing when no company/branch row exists or when the UF row is not found.
    ''' </summary>
    Private Function RetornaSiglaUFEmpresa() As String

        Dim locRst1 As VBLibrary.DAORecordset

        glbSQL = "SELECT * FROM Empresa, Filial WHERE Filial.cdFilial = Empresa.cdFilial "

        ' The join ties the company to its branch through cdFilial, and the branch supplies cdPais
        ' and cdUF.
        If supCreateRecordset(glbSQL, _
                              0, _
                              glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              TipoRecordset.Snapshot, _
                              glbPlataforma, _
                              locRst1) = ERRO_SUCESSO Then

            If locRst1.EOF = False Then
                glbSQL = "SELECT * FROM UnidadeFederacao"
                glbSQL = glbSQL & " WHERE cdPais = " & locRst1("cdPais").Value
                glbSQL = glbSQL & " AND   cdUF =" & locRst1("cdUF").Value

                If supCreateRecordset(glbSQL, _
                                      0, _
                                      glbDatabase, _
                                      glbDataBaseODBC, _
                                      TipoRecordset.Snapshot, _
                                      glbPlataforma) <> ERRO_SUCESSO Then
                    Exit Function
                End If

                ' sgUF is taken from the first matching UnidadeFederacao row.
                If glbSnapShot.EOF = False Then
                    RetornaSiglaUFEmpresa = glbSnapShot("sgUF").Value
                End If

                glbSnapShot.Close()

            End If
            locRst1.Close()

        End If

    End Function

    ''' <summary>
    ''' Writes the SQL held in glbSQL and the current error details as two lines.
    ''' </summary>
    Private Sub subTrataErro()

        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)

    End Sub


End Module
