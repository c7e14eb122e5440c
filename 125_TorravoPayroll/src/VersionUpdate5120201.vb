' Brings a company database up to version 5120201 by adding the inMovimentoCedencia column to
' MotivoAfastamento, setting it to 0 in every row, and then recording the version. The column is
' added only when AuditaBaseDados returns False for it. Failures are logged to locFile and set
' glbRelatorioCancelado without stopping the version record.
Imports SULibrary
Imports VBLibrary

Module VersionUpdate5120201

    Public Sub AtualizaVersao5120201()

        ' This call comes before error trapping starts, so it is outside TrataErro's reach.
        glbDtRef = LeDataReferencia()

        On Error GoTo TrataErro

        Call AddMotivoAfastamentoMovimentoCedencia()

        If supAtualizaVersao(5120201, 5120201) Then
            If AtualizaVersaoEmpresa(5120201, 5120201) Then
                Exit Sub
            End If
        End If

TrataErro:

        VB6Methods.MsgBox6(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical, Nothing)

    End Sub

    ''' <summary>
    ''' The UPDATE runs even if the ALTER failed, in which case both errors are logged.
    ''' </summary>
    Public Sub AddMotivoAfastamentoMovimentoCedencia()

        If Not AuditaBaseDados("GP", "MotivoAfastamento", "inMovimentoCedencia", "", 0) Then

            'Cria campo novo atrelado a nova tabela
            glbSQL = " ALTER TABLE MotivoAfastamento ADD COLUMN inMovimentoCedencia SmallInt "

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            'Atualiza todos os registros com preenchimento 0
            glbSQL = "UPDATE MotivoAfastamento SET inMovimentoCedencia = 0"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

    End Sub

End Module
