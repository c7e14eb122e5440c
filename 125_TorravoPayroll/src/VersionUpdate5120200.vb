' Brings a company database up to version 5120200. It reads the reference date, adds
' IdNaoConsMesFerias to InstalacaoProvisao and NrProcesso to HistoricoFaixaTempo with an initial
' fill for each, and then records the version. Each column step runs only when AuditaBaseDados
' returns False for that column. Unlike version 5120101, a failed ALTER does not stop its UPDATE;
' both failures are logged to locFile and set glbRelatorioCancelado.
Imports SULibrary
Imports VBLibrary

Module VersionUpdate5120200

    Public Sub AtualizaVersao5120200()

        ' This call comes before On Error GoTo, so an error raised here is not routed to
        ' TrataErro.
        glbDtRef = LeDataReferencia()

        On Error GoTo TrataErro

        Call subAtualizaTabelaInstalacaoProvisao()
        Call subAtualizaTabelaHistoricoFaixaTempo()

        ' Version numbers are recorded only if both calls return True; otherwise the error message
        ' is shown.
        If supAtualizaVersao(5120200, 5120200) Then
            If AtualizaVersaoEmpresa(5120200, 5120200) Then
                Exit Sub
            End If
        End If

TrataErro:

        VB6Methods.MsgBox6(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical, Nothing)

    End Sub

    ''' <summary>
    ''' Adds a SmallInt flag column and sets it to 0 for every existing row.
    ''' </summary>
    Public Sub subAtualizaTabelaInstalacaoProvisao()

        If Not AuditaBaseDados("GP", "InstalacaoProvisao", "IdNaoConsMesFerias", "", 0) Then

            'Cria campo novo atrelado a nova tabela
            glbSQL = " ALTER TABLE InstalacaoProvisao ADD COLUMN IdNaoConsMesFerias SmallInt "

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            'Atualiza todos os registros com preenchimento 0
            glbSQL = "UPDATE InstalacaoProvisao SET IdNaoConsMesFerias = 0"

            ' This still runs when the ALTER above failed, so a second error may be logged for the
            ' same step.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Adds a VARCHAR(20) column and fills existing rows. Space(1) sits inside the SQL text, so the
    ''' database evaluates it and stores a single blank character, not 0 as the comment says.
    ''' </summary>
    Public Sub subAtualizaTabelaHistoricoFaixaTempo()

        If Not AuditaBaseDados("GP", "HistoricoFaixaTempo", "NrProcesso", "", 0) Then

            'Cria campo novo atrelado a nova tabela
            glbSQL = " ALTER TABLE HistoricoFaixaTempo ADD COLUMN NrProcesso VARCHAR(20)"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            'Atualiza todos os registros com preenchimento 0
            glbSQL = "UPDATE HistoricoFaixaTempo SET NrProcesso = Space(1) "

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

    End Sub

End Module
