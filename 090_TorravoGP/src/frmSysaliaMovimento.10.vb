' Picks files through a dialog, builds and drops three work tables in the work database, colours
' and handles events for the data grid, prints a report from a text file, and seeds the
' integration-file box with the company folder. Every table builder and dropper writes its
' statement into the shared glbSQL and runs it through supCreateRecordset against glbDatabaseWork.
' Each builder is paired with a dropper through one of the table-name fields locTabelaClassifica,
' locTabelaImprime or locNomeTabela, so that name must hold the same value when the table is
' created and when it is dropped.
Imports GP.Comum
Imports VBLibrary
Imports SULibrary
Imports SUControls

Partial Friend Class frmSysaliaMovimento
    Inherits frmBase

    ''' <summary>
    ''' Returns a Short, so True comes back as -1 and False as 0. The dialog reopens until the
    ''' chosen name contains pDefaultExt. It returns 0 on a dialog error or cancel, or on an empty
    ''' name, and also when pAction is above 1 and the file does not exist.
    ''' </summary>
    Private Function Seleciona_Arquivo(ByVal pFlags, ByVal pDefaultExt, ByVal pFilename, ByVal pDialogTitle, ByVal pFilterIndex, ByVal pFilter, ByVal pAction) As Short
        Seleciona_Arquivo = True
        Do
            ' Running On Error again on each pass also clears Err, so the check below sees only an
            ' error raised by this opening of the dialog.
            On Error Resume Next
            ' With CancelError set, pressing Cancel raises an error instead of returning an empty
            ' name, and the Err.Number test then turns that into a False result.
            cmd.CancelError = True
            cmd.Flags = pFlags
            cmd.DefaultExt = pDefaultExt
            cmd.FileName = pFilename
            cmd.DialogTitle = pDialogTitle
            cmd.FilterIndex = pFilterIndex
            cmd.Filter = pFilter
            ' The dialog starts in the company folder under the database path, with the code
            ' padded to four digits; for example, company 7 opens in "...\0007".
            cmd.InitDir = glbPathDatabase & "\" & Format6(glbCdEmpresa, "0000")
            cmd.Action = pAction
            'verifica se ocorreu erro ou o usuário cancelou
            If Err.Number <> 0 Then
                Seleciona_Arquivo = False
                Exit Function
            End If
            'verifica se  o usuário selecionou algum arquivo
            If cmd.FileName = "" Then
                Seleciona_Arquivo = False
                Exit Function
            End If
            'verifica se a extensão informada está contida no arquivo
            If InStr(1, cmd.FileName, pDefaultExt, CompareMethod.Text) <= 0 Then
                ' The extension is matched case-insensitively anywhere in the full path, not only
                ' at its end, so "txt" also matches "C:\txtfiles\a.dat". After the warning, the
                ' loop reopens the dialog.
                supSMsgBox("Extensão do arquivo difere de ." & pDefaultExt & ".", vbExclamation)
            Else
                Exit Do 'sai do looping
            End If
        Loop

        On Error Resume Next

        ' The existence check runs only for pAction values above 1. By this point the name is
        ' non-empty and has passed the extension test.
        If pAction > 1 Then
            If Dir6(cmd.FileName) = "" Then
                Seleciona_Arquivo = False
            End If
        End If
    End Function
    ''' <summary>
    ''' Returns an Object, so the boxed True or False reaches the caller. After a raised error,
    ''' Resume Next carries on with the statement after the one that failed, so the later steps
    ''' still run even though the result is already False.
    ''' </summary>
    Private Function TabelaClassificaCria() As Object
        TabelaClassificaCria = True
        On Error GoTo OPERACAO_ERRO

        ' The table name is placed inside the bracketed [dbo] identifier, so it must not contain a
        ' closing bracket.
        glbSQL = "CREATE TABLE [dbo].[" & locTabelaClassifica & "] ("
        glbSQL = glbSQL & "[cdMatricula] [int] NOT NULL ,"
        glbSQL = glbSQL & "[sqContrato] [smallint] NOT NULL ,"
        glbSQL = glbSQL & "[cdSysalia] [float] NOT NULL ,"
        glbSQL = glbSQL & "[cdSituacao] [smallint] NOT NULL ,"
        glbSQL = glbSQL & "[nmFuncionario] [varchar] (50) NOT NULL ,"
        glbSQL = glbSQL & "[dsEndereco] [varchar] (60) NOT NULL ,"
        glbSQL = glbSQL & "[cdCep] [float] NOT NULL ,"
        glbSQL = glbSQL & "[dtIngresso] [datetime] NULL ,"
        glbSQL = glbSQL & "[dtSituacao] [datetime] NULL ,"
        glbSQL = glbSQL & "[dtNascimento] [datetime] NULL ,"
        glbSQL = glbSQL & "[cdSexo] [int] NULL ,"
        glbSQL = glbSQL & "[cdEstadoCivil] [int] NULL ,"
        glbSQL = glbSQL & "[nrIdentidade] [float] NULL ,"
        glbSQL = glbSQL & "[nrCpf] [float] NULL ,"
        glbSQL = glbSQL & "[vlMovimento] [money] NULL)"

        ' supCreateRecordset here runs a DDL statement rather than a query. The second argument is
        ' 0 here and 128 in the drop routines.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TABLE_SNAPSHOT, glbPlataforma) Then
            GoTo OPERACAO_ERRO
        End If

        ' The key on cdMatricula, cdSysalia and sqContrato allows only one row per registration,
        ' pension code and contract.
        glbSQL = "ALTER TABLE " & locTabelaClassifica & " WITH NOCHECK ADD"
        glbSQL = glbSQL & " CONSTRAINT PK_" & locTabelaClassifica & " PRIMARY KEY CLUSTERED "
        glbSQL = glbSQL & "(cdMatricula,cdSysalia, sqContrato)"

        ' A failed key only marks the result False. Control falls through to Exit Function, and
        ' the table is left existing without a key.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TABLE_SNAPSHOT, glbPlataforma) Then
            TabelaClassificaCria = False
        End If

        Exit Function
' The handler is shared by the raised-error path and by the GoTo taken when the create statement
' fails.
OPERACAO_ERRO:
        TabelaClassificaCria = False
        Resume Next

    End Function
    ''' <summary>
    ''' The result of the drop is ignored. If the table is absent, or the drop fails, this routine
    ''' does nothing further.
    ''' </summary>
    Private Sub TabelaClassificaDestroi()
        'excluir tabela 
        glbSQL = "Drop Table " & locTabelaClassifica
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TABLE_SNAPSHOT, glbPlataforma) Then
        End If
    End Sub
    ''' <summary>
    ''' The result starts as -1 (True) and turns 0 only through the handler.
    ''' </summary>
    Private Function TabelaImprimeCria() As Short
        TabelaImprimeCria = True
        On Error GoTo OPERACAO_ERRO

        ' dsSituacao holds the situation as text of up to 20 characters, whereas the other two
        ' tables store cdSituacao as a number.
        glbSQL = "CREATE TABLE [dbo].[" & locTabelaImprime & "] ("
        glbSQL = glbSQL & "[cdOrganograma] [int] NOT NULL ,"
        glbSQL = glbSQL & "[cdLotacao] [varchar] (50) NOT NULL ,"
        glbSQL = glbSQL & "[cdMatricula] [int] NOT NULL ,"
        glbSQL = glbSQL & "[sqContrato] [smallint] NOT NULL ,"
        glbSQL = glbSQL & "[cdCargo] [int] NOT NULL ,"
        glbSQL = glbSQL & "[nmFuncionario] [varchar] (50) NOT NULL ,"
        glbSQL = glbSQL & "[nrNivel] [int] NOT NULL ,"
        glbSQL = glbSQL & "[cdSysalia] [float] NOT NULL ,"
        glbSQL = glbSQL & "[dsSituacao] [varchar] (20) NOT NULL ,"
        glbSQL = glbSQL & "[nrCpf] [float] NULL ,"
        glbSQL = glbSQL & "[vlEmpresa] [money] NULL ,"
        glbSQL = glbSQL & "[vlMovimento] [money] NULL)"

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TABLE_SNAPSHOT, glbPlataforma) Then
            GoTo OPERACAO_ERRO
        End If
        ' With chkSoma checked, the key on cdSysalia alone allows one row per pension code.
        ' Unchecked, the table has no key, repeated codes are accepted, and the function returns
        ' True.
        If chkSoma.Value = VBRUN.CheckBoxConstants.vbChecked Then
            glbSQL = "ALTER TABLE " & locTabelaImprime & " WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_" & locTabelaImprime & " PRIMARY KEY CLUSTERED "
            glbSQL = glbSQL & "(cdSysalia)"

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TABLE_SNAPSHOT, glbPlataforma) Then
                GoTo OPERACAO_ERRO
            End If
        Else
            ' This path leaves with the result still True, because no key was requested.
            Exit Function
        End If


        Exit Function
OPERACAO_ERRO:
        TabelaImprimeCria = False
        Resume Next
    End Function
    Private Sub TabelaImprimeDestroi()
        'excluir tabela 
        glbSQL = "Drop Table " & locTabelaImprime
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TABLE_SNAPSHOT, glbPlataforma) Then
        End If
    End Sub
    ''' <summary>
    ''' Built like the other two tables, with one statement to create and one to add the key. A
    ''' failure at either step sets the result to 0.
    ''' </summary>
    Private Function TabelaTempCria() As Short
        TabelaTempCria = True
        On Error GoTo OPERACAO_ERRO

        glbSQL = "CREATE TABLE [dbo].[" & locNomeTabela & "] ("
        glbSQL = glbSQL & "[cdMatricula] [int] NOT NULL ,"
        glbSQL = glbSQL & "[sqContrato] [smallint] NOT NULL ,"
        glbSQL = glbSQL & "[dtCompetencia] [datetime] NULL ,"
        glbSQL = glbSQL & "[nmFuncionario] [varchar] (50) NOT NULL ,"
        ' cdSysalia is text of up to 17 characters here but float in the other two tables. The key
        ' here omits sqContrato, so a second contract with the same registration and code is
        ' rejected.
        glbSQL = glbSQL & "[cdSysalia] [varchar] (17) NOT NULL,"
        glbSQL = glbSQL & "[cdSituacao] [smallint] NOT NULL ,"
        glbSQL = glbSQL & "[dtSituacao] [datetime] NULL ,"
        glbSQL = glbSQL & "[dtIngresso] [datetime] NULL ,"
        glbSQL = glbSQL & "[cdEstadoCivil] [int] NULL ,"
        glbSQL = glbSQL & "[vlEmpresa] [money] NULL ,"
        glbSQL = glbSQL & "[vlMovimento] [money] NULL ,"
        glbSQL = glbSQL & "[dsCor] [varChar] (3) NULL)"

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TABLE_SNAPSHOT, glbPlataforma) Then
            GoTo OPERACAO_ERRO
        End If


        glbSQL = "ALTER TABLE " & locNomeTabela & " WITH NOCHECK ADD"
        glbSQL = glbSQL & " CONSTRAINT PK_" & locNomeTabela & " PRIMARY KEY CLUSTERED "
        glbSQL = glbSQL & "(cdMatricula,cdSysalia)"

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TABLE_SNAPSHOT, glbPlataforma) Then
            ' As in the other builders, a failed key leaves the table in place with no primary
            ' key.
            TabelaTempCria = 0
        End If

        Exit Function
OPERACAO_ERRO:
        TabelaTempCria = 0
        Resume Next
    End Function
    Private Sub TabelaTempDestroi()
        'excluir tabela 
        glbSQL = "Drop Table " & locNomeTabela
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TABLE_SNAPSHOT, glbPlataforma) Then
        End If
    End Sub
    ''' <summary>
    ''' Hands every cell edit to the shared grid routine. Any exception is reported through
    ''' supTrataErro using the Err state.
    ''' </summary>
    Private Sub trgDataControl_CellChange() Handles trgDataControl.CellChange
        Try
            supTGCellChange(trgDataControl)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Runs as each cell is painted. Setting ReferenceRow makes ColumnText read the row being drawn
    ''' rather than the current row.
    ''' </summary>
    Private Sub trgDataControl_FetchAttributes(ByVal Status As SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUGridFontStyle) Handles trgDataControl.FetchAttributes
        Try
            trgDataControl.ReferenceRow = Row
            ' Rows whose ninth column (index 8) reads "Sim" or "Mov" each get their own background
            ' colour. Other rows keep the colours passed in, and any exception is ignored, so the
            ' cell is drawn with its defaults.
            If trgDataControl.ColumnText(8) = "Sim" Then
                FgColor = &H0 'black
                BgColor = &H80FFFF
            End If
            If trgDataControl.ColumnText(8) = "Mov" Then
                FgColor = &H0 'black
                BgColor = &HE0FFFF
            End If

        Catch ex As Exception
        End Try
    End Sub
    Private Sub trgDataControl_Enter() Handles trgDataControl.Enter
        Try
            supTGGotFocus(trgDataControl)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Prints IpeCriti.txt from the application folder as a report, one text line per report line.
    ''' Nothing is printed when the file is empty.
    ''' </summary>
    Private Sub VerificaCriticas()
        Dim locArquivo As Short
        Dim locTexto As String
        locTexto = ""
        If FileLen(App6.Path & "\IpeCriti.txt") > 0 Then
            locArquivo = FreeFile6()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            FileOpen6(locArquivo, App6.Path & "\IpeCriti.txt", OpenMode.Input)
            ' The report layout must be configured before supInicializaRelatorio opens the report.
            supParametrosConfiguracaoRelatorio("C", 0, "IpeCriti.rel", -1, -1, 1)
            ' The header is a string of "<@...@>" tokens: the company name, then a title that
            ' depends on chk13, then the start date as mm/yyyy (for example 03/2024), then a blank
            ' token.
            If supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><@" &
                    If(chk13.Value = VBRUN.CheckBoxConstants.vbChecked, "Relação dos Contribuintes do SYSALIA (13º Salário)", "Relação dos Contribuintes do SYSALIA") &
                    "@><@" &
                    Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy") & "@><@ @>", Nothing) Then
                While Not EOF6(1)
                    ' The line is reset to 140 spaces so that supMontaLinha places each column
                    ' heading into blank text at its position.
                    locTexto = Space(140)
                    ' Whenever glbSaltouPagina is set, the column headings and a 131-dash rule are
                    ' printed before the next text line, so every page starts with headings.
                    If glbSaltouPagina Then
                        supMontaLinha(locTexto, "Matricula", 10, "D")
                        supMontaLinha(locTexto, "Nome", 30, "E", 12)
                        supMontaLinha(locTexto, "Observação", 50, "C", 50)
                        supImprimeLinha(locTexto)
                        supImprimeLinha(String6(131, "-"))
                    End If
                    ' Each line of the file is printed verbatim, with no splitting into columns.
                    locTexto = FileLineInput6(locArquivo)
                    supImprimeLinha(locTexto)

                End While
                supFinalizaRelatorio()
            End If
            ' The file is closed and the mouse pointer restored even when the report could not be
            ' opened.
            FileClose6(locArquivo)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End If
    End Sub
    ''' <summary>
    ''' Changes the current directory to the company folder, adding a backslash only when
    ''' glbPathDatabase lacks one; for example, "C:\Dados" and company 12 give "C:\Dados\0012".
    ''' </summary>
    Private Sub txtnmArquivoIntegracao_Enter() Handles txtnmArquivoIntegracao.Enter
        '*****************************************************
        'Ativa rotina de tratamento de erro
        '*****************************************************
        Try

            '*****************************************************
            'Posiciona no diretorio default da empresa
            '*****************************************************
            ChDir(glbPathDatabase & If(Microsoft.VisualBasic.Right(glbPathDatabase, 1) = "\", "", "\") & Format6(glbCdEmpresa, "0000"))

            '*****************************************************
            'Carrega o path
            '*****************************************************
            If Trim(txtnmArquivoIntegracao.Text) = "" Then
                ' An empty box is filled with the current directory, which after the ChDir above
                ' is the company folder.
                txtnmArquivoIntegracao.Text = CurDir6("")
            End If

        Catch ex As Exception
            '*****************************************************
            'Emite o tratamento padrao de erro
            '*****************************************************
            supTrataErro(Err, Nothing)
        End Try

    End Sub
End Class
