' Applies the schema and data upgrade for version 5060100 of the company database. The entry
' routine reads the reference date into glbDtRef, runs a fixed sequence of upgrade steps, and
' stamps the version only after all of them have run. Each step in this module checks the schema
' through AuditaBaseDados, builds the statement in the shared glbSQL for the current
' glbPlataforma, and runs it through supCreateRecordset. Failures write the statement and the
' error to locFile and set glbRelatorioCancelado, but the steps carry on instead of stopping the
' upgrade.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary

Partial Module AccountingFieldSetup

    ''' <summary>
    ''' Runs the upgrade steps in a fixed order, then records the version first with
    ''' supAtualizaVersao and then with AtualizaVersaoEmpresa; the second call runs only when the
    ''' first returns True.
    ''' </summary>
    Public Sub AtualizaVersao5060100()

        glbDtRef = LeDataReferencia()

        ' The handler is set after the reference date is read, so it covers only the step calls
        ' and the version stamping.
        On Error GoTo AtualizaVersao5060100_Err

        Call SefipRef12()
        Call IncluiCampoIntegracaoContabil()
        Call AtualizaInstalacaoFerias()
        Call CriaTabelaParEmissaoRPA()
        Call AtualizaTipoMediaIncidencia_5060100()
        Call AtualizaFichaFinanceira()
        Call AtualizaValeTransporte5060100()
        ' The stored procedure rebuild runs only on platform 2; the other platforms skip it.
        If glbPlataforma = 2 Then
            Call RefazStoredProcedureIndereFicha()
        End If
        Call AtualizaTabelaPeriodoConcessao_5060100()
        Call ExcluiVerbasNaFicha()
        Call AtualizaTabelaHistoricoFaixaTempoConcessao()
        Call AtualizaTabelaFaixaTempo5060100()

        ' Exit Sub is reached only when both calls return True; if either returns False, execution
        ' falls into the handler label below and the message box is shown just as for a raised
        ' error.
        If supAtualizaVersao(5060100, 5060100) Then
            If AtualizaVersaoEmpresa(5060100, 5060100) Then
                Exit Sub
            End If
        End If

' Shows the translated error as a critical message box, after which the routine returns without
' the version being stamped.
AtualizaVersao5060100_Err:
        VB6Methods.MsgBox6(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical, Nothing)

    End Sub

    ''' <summary>
    ''' Adds the inApuraFaltasAfastSeparado flag to FaixaTempo and creates two per-day tables keyed
    ''' by band, code and sequence; each part runs only when AuditaBaseDados returns False for it,
    ''' so repeated runs skip what already exists.
    ''' </summary>
    Public Sub AtualizaTabelaFaixaTempo5060100()
        If Not AuditaBaseDados("GP", "FaixaTempo", "inApuraFaltasAfastSeparado", " ", 0) Then
            ' Platform 1 needs the ADD COLUMN form with INTEGER, while the other platforms take
            ' plain ADD with SMALLINT.
            If glbPlataforma = 1 Then
                glbSQL = "ALTER TABLE FaixaTempo ADD COLUMN inApuraFaltasAfastSeparado INTEGER"
            Else
                glbSQL = "ALTER TABLE FaixaTempo ADD inApuraFaltasAfastSeparado SMALLINT"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number.ToString & " - " & ErrorToString())
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            ' Existing rows start at 0 so the new flag is not left null; this update runs even if
            ' the ALTER failed, in which case it fails too and logs a second entry.
            glbSQL = "Update FaixaTempo set inApuraFaltasAfastSeparado = 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number.ToString & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

        ' Passing " " as the column makes this a check on the table itself rather than on a field.
        If Not AuditaBaseDados("GP", "FaixaTempoAfastamentoDia", " ", " ", 0) Then
            glbSQL = "CREATE TABLE FaixaTempoAfastamentoDia ("
            glbSQL = glbSQL & "cdFaixa SMALLINT,"
            glbSQL = glbSQL & "cdAfastamento SMALLINT,"
            glbSQL = glbSQL & "nrSequencia SMALLINT,"
            glbSQL = glbSQL & "nrDiasAte SMALLINT,"
            glbSQL = glbSQL & "nrDiasTabela SMALLINT)"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number.ToString & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            ' Platform 3 gets a plain index; the other platforms mark the same three-column index
            ' as primary with WITH PRIMARY, so (cdFaixa, cdAfastamento, nrSequencia) must be
            ' unique there.
            If glbPlataforma = 3 Then
                glbSQL = "CREATE INDEX PK_FaixaTempoAfastamentoDia ON FaixaTempoAfastamentoDia"
                glbSQL = glbSQL & "(cdFaixa,cdAfastamento,nrSequencia)"
            Else
                glbSQL = "CREATE INDEX PK_FaixaTempoAfastamentoDia ON FaixaTempoAfastamentoDia"
                glbSQL = glbSQL & "(cdFaixa,cdAfastamento,nrSequencia) WITH PRIMARY"
            End If

            ' The index is attempted even when CREATE TABLE failed, and in that case a second
            ' failure is logged.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number.ToString & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
        End If

        ' Built the same way as the absence table, but keyed by cdFalta instead of cdAfastamento.
        If Not AuditaBaseDados("GP", "FaixaTempoFaltaDia", " ", " ", 0) Then
            glbSQL = "CREATE TABLE FaixaTempoFaltaDia ("
            glbSQL = glbSQL & "cdFaixa SMALLINT,"
            glbSQL = glbSQL & "cdFalta SMALLINT,"
            glbSQL = glbSQL & "nrSequencia SMALLINT,"
            glbSQL = glbSQL & "nrDiasAte SMALLINT,"
            glbSQL = glbSQL & "nrDiasTabela SMALLINT)"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number.ToString & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            If glbPlataforma = 3 Then
                glbSQL = "CREATE INDEX PK_FaixaTempoFaltaDia ON FaixaTempoFaltaDia"
                glbSQL = glbSQL & "(cdFaixa,cdFalta,nrSequencia)"
            Else
                glbSQL = "CREATE INDEX PK_FaixaTempoFaltaDia ON FaixaTempoFaltaDia"
                glbSQL = glbSQL & "(cdFaixa,cdFalta,nrSequencia) WITH PRIMARY"
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number.ToString & " - " & ErrorToString())
                glbRelatorioCancelado = True
                ' Leaving here skips nothing further, because this is the routine's last step.
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates EntidadeExternaParametros with its primary key and one default message row, then
    ''' adds dsMensagem to GPSControle; each part is skipped when AuditaBaseDados returns True for
    ''' it.
    ''' </summary>
    Private Sub CriaTabelaParEmissaoRPA()

        If Not AuditaBaseDados("GP", "EntidadeExternaParametros", " ", " ", 0) Then
            ' On platform 1 cdMensagem is a nullable INTEGER; elsewhere it is SMALLINT NOT NULL,
            ' so the column can carry the primary key added below.
            If glbPlataforma = 1 Then
                glbSQL = "CREATE TABLE EntidadeExternaParametros ("
                glbSQL = glbSQL & "cdMensagem INTEGER,"
                glbSQL = glbSQL & "dsMensagem TEXT(150)"
                glbSQL = glbSQL & ")"
            Else
                glbSQL = "CREATE TABLE EntidadeExternaParametros ("
                glbSQL = glbSQL & "cdMensagem SMALLINT NOT NULL,"
                glbSQL = glbSQL & "dsMensagem VARCHAR(150)"
                glbSQL = glbSQL & ")"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number.ToString & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            ' Each platform uses its own syntax for the same single-column key on cdMensagem: an
            ' index WITH PRIMARY on platform 1, a named clustered constraint on platform 2, and a
            ' plain ADD PRIMARY KEY otherwise.
            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON EntidadeExternaParametros"
                glbSQL = glbSQL & "(cdMensagem) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE EntidadeExternaParametros WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_EntidadeExternaParametros PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdMensagem)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE EntidadeExternaParametros ADD PRIMARY KEY (cdMensagem)"
            End If
            If Not supCreateRecordset(glbSQL, 128 Or 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number.ToString & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' The default receipt text goes in as message 1; this insert sits inside the branch
            ' that creates the table, so the row is added only once.
            glbSQL = " INSERT INTO EntidadeExternaParametros (cdMensagem, dsMensagem)"
            glbSQL = glbSQL & " values (1, 'RECEBI DA EMPRESA ACIMA IDENTIFICADA, PELA PRESTAÇÃO DE SERVIÇOS')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number.ToString & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

        ' The new column has the same 150-character length as the message text in the parameter
        ' table.
        If Not AuditaBaseDados("GP", "GPSControle", "dsMensagem", " ", 0) Then
            If glbPlataforma = 1 Then
                glbSQL = "ALTER TABLE GPSControle ADD COLUMN dsMensagem TEXT(150)"
            Else
                glbSQL = "ALTER TABLE GPSControle ADD dsMensagem VARCHAR(150)"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number.ToString & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            ' Existing GPSControle rows get an empty string instead of null, and the where clause
            ' limits the update to rows that have no value yet.
            glbSQL = "UPDATE GPSControle set dsMensagem = ''"
            glbSQL = glbSQL & " where dsMensagem is null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number.ToString & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

    End Sub
End Module
