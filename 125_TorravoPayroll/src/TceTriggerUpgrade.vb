' Upgrades to version 5180111 by updating the TCE trigger objects chosen by the company's state.
' The company's state code is read through its branch and the UnidadeFederacao table, then mapped
' to a state-specific trigger class or a generic one. That object's AtualizaVersao runs inside a
' transaction, and the version is then recorded through supAtualizaVersao and
' AtualizaVersaoEmpresa. The work commits only if both succeed; otherwise it rolls back and
' glbRelatorioCancelado is set.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.vb6
Imports VBLibrary.DAO
Imports SULibrary
Imports SULibrary.SUAdmissao
Imports SULibrary.SUConstantes
Imports SULibrary.SUMensagem
Imports SULibrary.SUControleString
Imports SULibrary.SUControleBarraStatus
Imports SULibrary.SUDeclaracoesGlobais
Imports SULibrary.SUControleEstrutura
Imports SULibrary.SURelatorio
Imports SULibrary.SUTipos
Imports SULibrary.SUControleArquivoTXT
Imports SULibrary.View
Imports SULibrary.SULIB
Imports SULibrary.SUSQL

Module TceTriggerUpgrade
    Public Sub AtualizaVersao5180111()

        glbDtRef = LeDataReferencia

        On Error GoTo TrataErro

        supBeginTrans()
        ' TRIGGER TCE ==============================================================================
        Call Atualiza_TCE()

        ' BANCOS DE EMPRESA ----------------------------------------------------------------------------------------------------------------------------------
        If supAtualizaVersao(5180111, 5180111) Then
            If AtualizaVersaoEmpresa(5180111, 5180111) Then
                Call supCommitTrans()
                Exit Sub
            End If
        End If

' Reached on a runtime error, or when either version recording returns False.
TrataErro:
        Call supRollback()
        glbRelatorioCancelado = True
    End Sub

    ''' <summary>
    ''' Joins Empresa to Filial in the company database, then uses the first row's cdPais and cdUF
    ''' to read sgUF from UnidadeFederacao in the main database. When either query finds nothing or
    ''' the second query fails, the function ends without assigning a result and returns its
    ''' default.
    ''' </summary>
    Private Function RetornaSiglaUFEmpresa() As String

        Dim rst As DAORecordset

        glbSQL = "SELECT * FROM Empresa, Filial WHERE Filial.cdFilial = Empresa.cdFilial "

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.R_SNAPSHOT, glbPlataforma, rst) = True Then
            If Not (rst.EOF) Then

                glbSQL = "SELECT * FROM UnidadeFederacao"
                glbSQL = glbSQL & " WHERE cdPais = " & rst("cdPais").Value
                glbSQL = glbSQL & " AND   cdUF =" & rst("cdUF").Value
                ' Called without a recordset argument, so the result is read from the shared
                ' glbSnapShot below.
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R_SNAPSHOT, glbPlataforma) Then

                    GoTo TrataErro
                End If

                If Not glbSnapShot.EOF Then
                    RetornaSiglaUFEmpresa = glbSnapShot("sgUF").Value
                End If

                glbSnapShot.Close()
            End If

            rst.Close()

        End If

TrataErro:

    End Function

    Private Sub Atualiza_TCE()
        Dim objTCE As clsTriggerTCE_DB

        Dim strUFEmpresa As String = RetornaSiglaUFEmpresa()

        ' Maps the state code to a trigger class: for example, "PR" gives clsTriggerTCEPR_Versao
        ' and "SC" gives clsTriggerFENRETEC_Versao. Any other code, or no code at all, falls
        ' through to clsTriggerTCE_DBClass.
        If strUFEmpresa = "SP" Then
            objTCE = New clsTriggerTCESP_Versao
        ElseIf strUFEmpresa = "ES" Then
            objTCE = New clsTriggerTCEES_Versao
        ElseIf strUFEmpresa = "PE" Then
            objTCE = New clsTriggerTCEPE_Versao
        ElseIf strUFEmpresa = "PR" Then
            objTCE = New clsTriggerTCEPR_Versao
        ElseIf strUFEmpresa = "SC" Then
            objTCE = New clsTriggerFENRETEC_Versao
        ElseIf strUFEmpresa = "RS" Then
            objTCE = New clsTriggerTCERS_Versao
        ElseIf strUFEmpresa = "RJ" Then
            objTCE = New clsTriggerTCERJ_Versao
        Else
            objTCE = New clsTriggerTCE_DBClass
        End If
        ' Every variant is driven through the clsTriggerTCE_DB type, so each one supplies
        ' AtualizaVersao.
        objTCE.AtualizaVersao()
        objTCE = Nothing

    End Sub

    Private Sub subTrataErro()
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & Err.Description)
    End Sub
End Module
