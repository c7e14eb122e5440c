' Brings the company database to version 5130800 by adding a nullable dtAdmissao column to
' FichaFinanceiraHeader and FichaFinanceiraHeaderSistema and filling it from Funcionario, then
' recording the version through supAtualizaVersao and AtualizaVersaoEmpresa. As in the other
' upgrade modules, a failed statement is written with its error to locFile and sets
' glbRelatorioCancelado instead of raising an error.
Imports SULibrary
Imports VBLibrary

Module Version5130800Upgrade
    
    
    Public Sub AtualizaVersao5130800()
        
        On Error GoTo TrataErro
        
        AtualizaTabelaFichaFinanceiraHeader_179962()
        
        ' Reached only after the schema step returns; a False from either call falls through into
        ' TrataErro and shows the message box.
        If supAtualizaVersao(5130800, 5130800) Then

            If AtualizaVersaoEmpresa(5130800, 5130800) Then
                Exit Sub
            End If

        End If
        
TrataErro:
        VB6Methods.MsgBox6(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical, Nothing)
        
    End Sub

    ''' <summary>
    ''' Adicionando a data de re(admissão) da fichafinanceiraheader.
    ''' Criado para ser utilizado como filtro do relatório - Controle do Salário Familia.
    ''' </summary>
    ''' <remarks>188885 - Inclusão de campo para auxiliar no controle do salário família.</remarks>
    Private Sub AtualizaTabelaFichaFinanceiraHeader_179962()
        ' Each table is handled on its own: the column is added and backfilled only when
        ' AuditaBaseDados reports it missing, so a rerun never overwrites dates already stored.
        If Not AuditaBaseDados("GP", "FichaFinanceiraHeader", "dtAdmissao", "", 0) Then
            glbSQL = "ALTER TABLE FichaFinanceiraHeader ADD dtAdmissao DATETIME NULL "
            ' A failed ALTER leaves the whole sub, so neither the backfill nor the
            ' FichaFinanceiraHeaderSistema step runs.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
            
            ' Copies the admission date from Funcionario for header rows matching on both
            ' cdMatricula and sqContrato; a header with no matching employee contract keeps NULL.
            glbSQL = "UPDATE FichaFinanceiraHeader"
            glbSQL = glbSQL & " SET dtAdmissao = Funcionario.dtAdmissao"
            glbSQL = glbSQL & " FROM Funcionario"
            glbSQL = glbSQL & " WHERE Funcionario.cdMatricula = FichaFinanceiraHeader.cdMatricula"
            glbSQL = glbSQL & " AND Funcionario.sqContrato = FichaFinanceiraHeader.sqContrato"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

        End If
        ' Repeats the add-and-backfill for FichaFinanceiraHeaderSistema, reached only if no
        ' statement for the first table failed.
        If Not AuditaBaseDados("GP", "FichaFinanceiraHeaderSistema", "dtAdmissao", "", 0) Then
            glbSQL = "ALTER TABLE FichaFinanceiraHeaderSistema ADD dtAdmissao DATETIME NULL "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
            
            glbSQL = "UPDATE FichaFinanceiraHeaderSistema"
            glbSQL = glbSQL & " SET dtAdmissao = Funcionario.dtAdmissao"
            glbSQL = glbSQL & " FROM Funcionario"
            glbSQL = glbSQL & " WHERE Funcionario.cdMatricula = FichaFinanceiraHeaderSistema.cdMatricula"
            glbSQL = glbSQL & " AND Funcionario.sqContrato = FichaFinanceiraHeaderSistema.sqContrato"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If
    End Sub
End Module
