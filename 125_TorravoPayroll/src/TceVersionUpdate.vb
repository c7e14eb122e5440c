' Selects a state-specific trigger class from the company's state code and runs its
' AtualizaVersao, then calls the version routines with 5210103, all in one transaction. Any
' exception rolls back and is rethrown.
Imports SULibrary

Module TceVersionUpdate

    Public Sub AtualizaVersao5190214()

        Try
            glbDtRef = LeDataReferencia()

            supBeginTrans()

            Atualiza_TCE()

            If Not supAtualizaVersao(5210103, 5210103) Then
                Throw (New System.Exception("Erro ao executar o método de atualização 'supAtualizaVersao(5190213, 5190213)'."))
            End If

            If Not AtualizaVersaoEmpresa(5210103, 5210103) Then
                Throw (New System.Exception("Erro ao executar o método de atualização 'AtualizaVersaoEmpresa(5190213, 5190213)'."))
            End If

            supCommitTrans()
        Catch ex As Exception
            supRollback()
            Throw ex
        End Try
    End Sub


    Private Sub Atualiza_TCE()

        Dim SI_siglaUF As String
        Dim SI_clsTCE As clsTriggerTCE_DB

        SI_siglaUF = RetornaSiglaUFEmpresa()

        ' SC maps to clsTriggerFENRETEC_Versao. Any code not listed falls back to
        ' clsTriggerTCE_DBClass.
        If SI_siglaUF = "SP" Then
            SI_clsTCE = New clsTriggerTCESP_Versao
        ElseIf SI_siglaUF = "ES" Then
            SI_clsTCE = New clsTriggerTCEES_Versao
        ElseIf SI_siglaUF = "PE" Then
            SI_clsTCE = New clsTriggerTCEPE_Versao
        ElseIf SI_siglaUF = "PR" Then
            SI_clsTCE = New clsTriggerTCEPR_Versao
        ElseIf SI_siglaUF = "SC" Then
            SI_clsTCE = New clsTriggerFENRETEC_Versao
        ElseIf SI_siglaUF = "RS" Then
            SI_clsTCE = New clsTriggerTCERS_Versao
        ElseIf SI_siglaUF = "RJ" Then
            SI_clsTCE = New clsTriggerTCERJ_Versao
        Else
            SI_clsTCE = New clsTriggerTCE_DBClass
        End If

        SI_clsTCE.AtualizaVersao()

        SI_clsTCE = Nothing

    End Sub
End Module
