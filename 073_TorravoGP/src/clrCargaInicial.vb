' Copies a fixed set of 21 tables between databases through a .ger text file, in either direction.
' Export writes two header lines, then one INSERT statement per row; every line is passed through
' a character shift. Import first checks the file's header and database version. It then deletes
' the same tables and replays the statements in order inside one transaction. Any cdPessoa value
' travels as a marker carrying the code and its cdClone, so the importer can map it to a local
' person code. The Importa button drives both directions, and the cancel button sets
' glbRelatorioCancelado, which the row loops check between rows.
Imports SULibrary
Imports VBLibrary

Public Class clrCargaInicial
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' CriaInsert uses snpWork to read the column names and snpInsert to walk the rows; both are
    ''' closed before it returns normally.
    ''' </summary>
    Private snpProcessoTabela, snpInsert, snpWork, snpEstrangeira As VBLibrary.DAORecordset
    ''' <summary>
    ''' Shared loop counters: CriaInsert uses Y and TipoDoCampo uses x, while Encode and Decode
    ''' declare their own x.
    ''' </summary>
    Private x, Y As Short
    Private locLinha As String = ""
    ''' <summary>
    ''' File number from FreeFile6, shared by Importa, ImportaWork, CriaInsert and
    ''' txtNmArquivo_Leave; only one file is open through it at a time.
    ''' </summary>
    Private locArquivo As Short
    ''' <summary>
    ''' Prefix "INSERT INTO table(col1,col2,...) VALUES (" built once per table by CriaInsert and
    ''' reused for every row of that table.
    ''' </summary>
    Private locComandoInsert As String = ""

    Private locTabelaTemp As Object
    Private locRetorno As String = ""
    Private locBuffer As String = ""
    Private locTabelaAnterior As String = ""
    Private locSQL As String = ""
    ''' <summary>
    ''' Row or line counter shown in the progress panel; CriaInsert resets it per table and
    ''' ImportaWork per import.
    ''' </summary>
    Private locContador As Double
    ''' <summary>
    ''' Highest cdPessoa in the local Pessoa table, read by Importa; ProcuraCodigoPessoa adds 1 to
    ''' it whenever it has to hand out a new code, so it must be loaded before ImportaWork runs.
    ''' </summary>
    Private locMaiorCdPessoa As Double
    Private locWhere As String = ""
    Private locChaveComposta As String = ""
    Private locCampo As String = ""
    Private locCampoVisualiza As String = ""
    Private locCampoOrigem As String = ""
    Private locSelecao As String = ""

    Private locClone As String = ""

    Public WithEvents txtNmArquivo As SUControls.ISUMask
    Public WithEvents optImporta As SUControls.ISUOptionButton
    Public WithEvents optExporta As SUControls.ISUOptionButton
    Friend WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents cmdCancelaProcesso As SUControls.ISUCommandButton
    Friend WithEvents cmdAchaArquivo As SUControls.SUCommonDialog
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Runs either direction, chosen by the option buttons. It rejects an empty name, refuses an
    ''' import when FichaFinanceira has rows, and requires an existing file for import. For export
    ''' it offers to replace an existing file. Every path that reaches the label Fim_Importacao
    ''' shares its cleanup.
    ''' </summary>
    Private Sub Importa()

        ' Verifica se o arquivo exite

        If txtNmArquivo.Text = "" Then
            SULibrary.supSMsgBox("Arquivo inválido!", vbExclamation)
            SULibrary.supVoltaCampo(txtNmArquivo)
            Exit Sub
        End If

        ' Caso a importação, verifica se o arquivo existe ou se está vazio

        glbRelatorioCancelado = False

        If optImporta.Value = True Then
            ' VerificaBaseDados returns -1 both when FichaFinanceira has rows and when the count
            ' query itself fails, so either case blocks the import.
            If VerificaBaseDados() <> 0 Then
                SULibrary.supSMsgBox("Base de Dados não pode ter ficha financeira!", vbExclamation)
                SULibrary.supVoltaCampo(txtNmArquivo)
                Exit Sub
            End If
        End If

        If VB6Methods.Dir6(txtNmArquivo.Text, vbNormal) = "" Then
            If optImporta.Value = True Then
                SULibrary.supSMsgBox("Arquivo " & Me.txtNmArquivo.Text & " inexistente!", vbExclamation)
                SULibrary.supVoltaCampo(txtNmArquivo)
                Exit Sub
            End If
        Else
            If optExporta.Value = True Then
                If SULibrary.supFMsgBox("Arquivo " & Me.txtNmArquivo.Text & " existente. Deseja recriar ?", vbYesNo + vbQuestion, 0) = vbNo Then
                    SULibrary.supVoltaCampo(txtNmArquivo)
                    Exit Sub
                Else
                    ' The old file is deleted before FileOpen6 in Output mode recreates it; if the
                    ' delete fails, the error is ignored and the open runs anyway.
                    On Error Resume Next                    'Caso o arquivo esteja em uso
                    Kill(Trim(txtNmArquivo.Text))
                    On Error GoTo 0
                End If
            End If
        End If

        ' importação

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' Reset before the max query so an empty or null result leaves the counter at 0 rather
        ' than a value from a previous run.
        locMaiorCdPessoa = 0

        locSQL = "Select Max(cdPessoa) as MaiorCodigo from Pessoa"
        If Not SULibrary.supCreateRecordset(locSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.glbPlataforma) Then

        End If

        ' Without an explicit recordset argument, the query result is read from the shared
        ' glbSnapShot, which must be closed before the next such query reuses it.
        If glbSnapShot.EOF = False Then
            ' Max over an empty Pessoa table is null, so it becomes 0 and the first new code
            ' handed out will be 1.
            locMaiorCdPessoa = If(IsNull(glbSnapShot![MaiorCodigo].Value), 0, glbSnapShot![MaiorCodigo].Value)
        End If
        glbSnapShot.Close()

        ' Only the number is reserved here; ImportaWork opens it for input and the export branch
        ' opens it for output.
        locArquivo = VB6FileMethods.FreeFile6(0)

        If optImporta.Value = True Then
            If SULibrary.supAmbienteDesktop = True Then
                'bloqueia a tela
                With pnlAviso
                    .Caption = "Aguarde...Processo de Importação"
                    .Visible = True
                End With
                cmdCancelaProcesso.Visible = True
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' glbRelatorioCancelado was just set to False, so this test only matters if the cancel
            ' click is processed in between.
            If glbRelatorioCancelado = True Then
                GoTo Fim_Importacao
            End If


            ' ImportaWork opens, reads and closes the file itself; the FileClose6 after the label
            ' covers its early exits.
            ImportaWork()
            If glbRelatorioCancelado = True Then
                GoTo Fim_Importacao
            End If
            If SULibrary.supAmbienteDesktop = True Then
                'desbloqueia a tela
                With pnlAviso
                    .Visible = False
                End With
                cmdCancelaProcesso.Visible = False
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            If glbRelatorioCancelado = False Then
                SULibrary.supSMsgBox("Término da Importação", vbOKOnly + vbInformation)
            End If
        Else
            'Processo Exportação
            VB6FileMethods.FileOpen6(locArquivo, txtNmArquivo.Text, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

            If SULibrary.supAmbienteDesktop = True Then
                'bloqueia a tela
                With pnlAviso
                    .Caption = "Aguarde...Processo de Exportação"
                    .Visible = True
                End With
                cmdCancelaProcesso.Visible = True
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Exportacao writes through locArquivo, so the file must already be open in Output
            ' mode at this point.
            Exportacao()
            If SULibrary.supAmbienteDesktop = True Then
                'desbloqueia a tela
                With pnlAviso
                    .Visible = False
                End With
                cmdCancelaProcesso.Visible = False
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End If

' Shared end point for import, export and cancel: the file is closed, a cancelled export's partial
' file is deleted, the panel is hidden and the form is cleared.
Fim_Importacao:

        VB6FileMethods.FileClose6(locArquivo)
        On Error Resume Next
        On Error GoTo 0

        If glbRelatorioCancelado = True Then
            If optExporta.Value = True Then
                ' Only the export file is removed on cancel; an import source file is left in
                ' place because it was only read.
                On Error Resume Next                    'Caso o arquivo esteja em uso
                Kill(Me.txtNmArquivo.Text)
                On Error GoTo 0
            End If
            SULibrary.supSMsgBox("Processo cancelado!", vbExclamation)
        End If

        If SULibrary.supAmbienteDesktop = True Then
            'desbloqueia a tela
            With pnlAviso
                .Visible = False
            End With
            cmdCancelaProcesso.Visible = False
        End If
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        SULibrary.supLimpaForm(Me.Form)
    End Sub


    ''' <summary>
    ''' Opens the file dialog on the desktop only. Action 1 shows an Open dialog for import and 2
    ''' shows a Save dialog for export. With CancelError set, pressing Cancel raises an error that
    ''' On Error Resume Next absorbs, and the nonzero Err.Number then clears the field.
    ''' </summary>
    Public Sub txtNmArquivo_ButtonClick()
        If SULibrary.supAmbienteDesktop = False Then
            Exit Sub
        End If

        'Definicao do CommonDialog e chamada da Tela do Windows
        On Error Resume Next
        With cmdAchaArquivo
            .FileName = "*.ger"
            .Filter = "Arquivos do Gerador(*.ger)|*.ger"
            .FilterIndex = 1
            .CancelError = True
            .DefaultExt = "ger"
            .InitDir = VB6Methods.App6.Path
            ' The "*.ger" set two lines above is overwritten here, so the dialog opens with an
            ' empty name and relies on Filter for the .ger listing.
            .FileName = ""
            If Me.optImporta.Value = True Then
                .DialogTitle = "Abrir"
                .Action = 1
            Else
                .DialogTitle = "Salvar Como"
                .Action = 2
            End If

        End With

        If Err.Number = 0 Then
            Me.txtNmArquivo.Text = cmdAchaArquivo.FileName
        Else
            Me.txtNmArquivo.Clear()

        End If
        SULibrary.supVoltaCampo(txtNmArquivo)
        ' The TAB moves focus off the field, so txtNmArquivo_Leave runs its checks on the chosen
        ' name.
        modRotinas.SendKeys("{TAB}", False)
    End Sub

    ''' <summary>
    ''' Only sets the flag; the CriaInsert and ImportaWork loops see it because they call DoEvents6
    ''' between rows, which lets this click be handled.
    ''' </summary>
    Public Sub cmdCancelaProcesso_Click()
        Try


            glbRelatorioCancelado = True

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)

        End Try
    End Sub
    ''' <summary>
    ''' The rest of the screen shows an hourglass during a run; restoring the default pointer over
    ''' this button keeps it looking clickable.
    ''' </summary>
    Public Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try


            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault


        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)

        End Try
    End Sub
    ''' <summary>
    ''' The Importa event handles both import and export, because Importa itself checks the option
    ''' buttons.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(parEvento As String)
        Try

            Select Case parEvento
                Case "Importa"
                    Importa()
            End Select


        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try
    End Sub
    Public Sub sbbButtonBar_Limpa()
        Try

            Me.txtNmArquivo.Clear()

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)

        End Try
    End Sub
    ''' <summary>
    ''' Writes one encoded line per row of PTabela. The column list comes from "top 1 *", so the
    ''' INSERT names the columns in the same order as the "table.*" selection that supplies the
    ''' values. If either query fails, the table is skipped silently.
    ''' </summary>
    Private Sub CriaInsert(PTabela As Object)
        locContador = 0
        If SULibrary.supAmbienteDesktop = True Then
            'cria Insert
            pnlAviso.Caption = PTabela
            VB6Methods.DoEvents6()
        End If


        locComandoInsert = "INSERT INTO " & PTabela & "("


        glbSQL = "Select top 1 * from " & PTabela
        If Not SULibrary.supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.glbPlataforma, snpWork) Then
            Exit Sub
        End If

        For Y = 0 To snpWork.Fields.Count - 1
            ' A comma follows every column except the last, e.g. three columns give "a,b,c".
            If Y = snpWork.Fields.Count - 1 Then
                locComandoInsert = locComandoInsert & snpWork(Y).Name
            Else
                locComandoInsert = locComandoInsert & snpWork(Y).Name & ","
            End If
        Next Y
        snpWork.Close()

        locComandoInsert = locComandoInsert & ") VALUES ("

        'cria selecao
        glbSQL = "Select " & PTabela & ".* from " & PTabela

        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.glbPlataforma, snpInsert) Then
            Exit Sub
        End If

        While snpInsert.EOF = False
            locContador = locContador + 1
            If SULibrary.supAmbienteDesktop = True Then
                'cria Insert
                pnlAviso.Caption = PTabela & " " & locContador & " de " & snpInsert.RecordCount
                VB6Methods.DoEvents6()
            End If
            ' Returning mid-table leaves snpInsert open; Exportacao then goes on calling
            ' CriaInsert for the remaining tables, which each return at their first row once the
            ' flag is set.
            If glbRelatorioCancelado = True Then
                Exit Sub
            End If

            glbSQL = locComandoInsert
            locClone = " "
            For Y = 0 To snpInsert.Fields.Count - 1
                ' A cdPessoa column is written as a marker, not a number, so the importer can
                ' remap it. For example, code 7 with clone AB becomes "%1@7%2@AB%3@". In Pessoa
                ' the clone comes from the row's own cdClone; elsewhere ProcuraClone looks it up.
                If UCase(snpInsert(Y).Name) = "CDPESSOA" Then
                    'verifica se é cadastro de pessoas
                    If UCase(PTabela) = "PESSOA" Then
                        glbSQL = glbSQL & "%1@" & snpInsert![cdPessoa].Value & "%2@" & snpInsert![cdClone].Value & "%3@"
                    Else
                        glbSQL = glbSQL & "%1@" & snpInsert![cdPessoa].Value & "%2@" & ProcuraClone(snpInsert(Y).Value) & "%3@"
                    End If
                Else
                    Select Case snpInsert(Y).Type
                        Case dbBoolean, dbByte, dbInteger, dbLong, dbCurrency, dbSingle, dbDouble
                            ' Numeric and boolean fields go in unquoted, and a null becomes 0.
                            glbSQL = glbSQL & supConverteNumeroFormatoAmericano(If(IsNull(snpInsert(Y).Value), 0, snpInsert(Y).Value))
                        Case dbText, dbMemo
                            ' Text is wrapped in double quotes after passing through
                            ' supDuplicaAspas, and a null becomes a single space, not NULL.
                            glbSQL = glbSQL & """" & SULibrary.supDuplicaAspas(If(IsNull(snpInsert(Y).Value), " ", snpInsert(Y).Value)) & """"
                        Case dbLongBinary
                            ' Binary content is not exported; the column always receives 0.
                            glbSQL = glbSQL & "0"

                        Case dbDate
                            If IsNull(snpInsert(Y).Value) Then
                                glbSQL = glbSQL & "NULL"   'Caso não esteja cadastrada 
                            Else
                                ' Dates are written between # signs with the month first, whatever
                                ' the local format.
                                glbSQL = glbSQL & "#" & VB6Methods.Format6(snpInsert(Y).Value, "mm/dd/yyyy", 0, 0) & "#"
                            End If
                    End Select
                End If

                If Y <> snpInsert.Fields.Count - 1 Then
                    glbSQL = glbSQL & ","
                End If
            Next Y


            glbSQL = glbSQL & ")"

            ' "@Fim@" is added before encoding so ImportaWork knows where the statement ends, even
            ' if it arrives over several physical lines.
            glbSQL = Encode(glbSQL & "@Fim@", 0)

            VB6FileMethods.FilePrintLine6(locArquivo, glbSQL)
            snpInsert.MoveNext()
        End While
        snpInsert.Close()


    End Sub

    ''' <summary>
    ''' Inverse of Encode: it subtracts the shift from each character code and adds 255 when the
    ''' result drops below 0. For example, 15 - 40 = -25 becomes 230, and 105 - 40 gives 65 ("A").
    ''' </summary>
    Private Function Decode(ByVal Pdata As String, ByRef pDepth As Short) As String
        Dim Pnewdata As String = ""
        Dim bb As Short
        Dim Pbuffer As String = ""

        For x As Short = 1 To VB6Methods.Len6(Pdata)
            Pnewdata = Mid(Pdata, x, 1)
            bb = Asc(Pnewdata)
            ' A depth of 0 means 40 and anything above 254 is capped. Because pDepth is ByRef, the
            ' adjusted value is written back to the caller's argument.
            If pDepth = 0 Then
                pDepth = 40
            End If
            If pDepth > 254 Then
                pDepth = 254
            End If
            bb = bb - pDepth
            If bb < 0 Then
                bb = bb + 255
            End If
            Pnewdata = VB6VariantMethods.Chr6(bb)
            Pbuffer = Pbuffer & Pnewdata
        Next x
        Decode = Pbuffer
    End Function
    ''' <summary>
    ''' Empties the same 21 tables Exportacao writes, in the same order. It runs inside the
    ''' transaction opened by ImportaWork, so a rollback restores them. A failed delete is ignored
    ''' and the import continues.
    ''' </summary>
    Private Sub DeletaTabelas()
        glbSQL = "Delete From Verba"

        If Not SULibrary.supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execute, SULibrary.glbPlataforma) Then
        End If

        glbSQL = "Delete From VerbaIncidencia"

        If Not SULibrary.supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execute, SULibrary.glbPlataforma) Then
        End If

        glbSQL = "Delete From VerbaTipoCalculo"

        If Not SULibrary.supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execute, SULibrary.glbPlataforma) Then
        End If

        glbSQL = "Delete From VerbaTipoProcesso"

        If Not SULibrary.supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execute, SULibrary.glbPlataforma) Then
        End If


        glbSQL = "Delete From Formula"

        If Not SULibrary.supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execute, SULibrary.glbPlataforma) Then
        End If

        glbSQL = "Delete From BaseFormula"

        If Not SULibrary.supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execute, SULibrary.glbPlataforma) Then
        End If
        glbSQL = "Delete From IncidenciaCalculo"

        If Not SULibrary.supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execute, SULibrary.glbPlataforma) Then
        End If
        glbSQL = "Delete From PersonalizacaoVerba"

        If Not SULibrary.supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execute, SULibrary.glbPlataforma) Then
        End If

        glbSQL = "Delete From FaixaCalculo"

        If Not SULibrary.supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execute, SULibrary.glbPlataforma) Then
        End If


        glbSQL = "Delete From ConstanteCalculo"

        If Not SULibrary.supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execute, SULibrary.glbPlataforma) Then
        End If

        glbSQL = "Delete From VinculoEmpregaticio"

        If Not SULibrary.supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execute, SULibrary.glbPlataforma) Then
        End If


        glbSQL = "Delete From VinculoEmpregaticioVerba"

        If Not SULibrary.supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execute, SULibrary.glbPlataforma) Then
        End If


        glbSQL = "Delete From AgenteNocivo"

        If Not SULibrary.supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execute, SULibrary.glbPlataforma) Then
        End If


        glbSQL = "Delete From TipoFundoPrevidencia"

        If Not SULibrary.supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execute, SULibrary.glbPlataforma) Then
        End If


        glbSQL = "Delete From TipoMedia"

        If Not SULibrary.supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execute, SULibrary.glbPlataforma) Then
        End If


        glbSQL = "Delete From TipoMediaIncidencia"

        If Not SULibrary.supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execute, SULibrary.glbPlataforma) Then
        End If


        glbSQL = "Delete From InstalacaoCalendario"

        If Not SULibrary.supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execute, SULibrary.glbPlataforma) Then
        End If


        glbSQL = "Delete From Ausencia"

        If Not SULibrary.supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execute, SULibrary.glbPlataforma) Then
        End If


        glbSQL = "Delete From InstalacaoDependente"

        If Not SULibrary.supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execute, SULibrary.glbPlataforma) Then
        End If


        glbSQL = "Delete From Convenio"

        If Not SULibrary.supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execute, SULibrary.glbPlataforma) Then
        End If


        glbSQL = "Delete From VerbaAfastamento"

        If Not SULibrary.supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execute, SULibrary.glbPlataforma) Then
        End If


    End Sub
    ''' <summary>
    ''' Shifts each character code up by pDepth (40 when 0 is passed) and subtracts 255 when the
    ''' result exceeds 255. For example, "A" (65) becomes 105 and code 230 becomes 15. Decode
    ''' reverses this with the same depth.
    ''' </summary>
    Private Function Encode(ByVal Pdata As String, ByRef pDepth As Short) As String
        Dim Pnewdata As String = ""
        Dim bb As Short
        Dim Pbuffer As String = ""

        For x As Short = 1 To VB6Methods.Len6(Pdata)
            Pnewdata = Mid(Pdata, x, 1)
            bb = Asc(Pnewdata)
            If pDepth = 0 Then
                pDepth = 40
            End If
            If pDepth > 254 Then
                pDepth = 254
            End If
            bb = bb + pDepth
            If bb > 255 Then
                bb = bb - 255
            End If
            Pnewdata = VB6VariantMethods.Chr6(bb)
            Pbuffer = Pbuffer & Pnewdata
        Next x
        Encode = Pbuffer
    End Function
    ''' <summary>
    ''' The file layout is fixed: an encoded signature line, an encoded "Versão:" line, then each
    ''' table's rows in the order listed. ImportaWork skips the first two lines and replays the rest
    ''' in file order.
    ''' </summary>
    Private Sub Exportacao()
        ' The 50 leading spaces and the time do not affect validation, which only looks for the
        ' signature text with InStr.
        glbSQL = Encode(Space(50) & "GPcetil - Arquivo de Carga Inicial - " & Now, 0)

        VB6FileMethods.FilePrintLine6(locArquivo, glbSQL)
        ' txtNmArquivo_Leave compares the text after the 7-character "Versão:" prefix with the
        ' target database's version, so both databases must report the same nrVersao.
        glbSQL = Encode("Versão:" & LeVersaoBanco(), 0)

        VB6FileMethods.FilePrintLine6(locArquivo, glbSQL)


        CriaInsert("Verba")
        CriaInsert("VerbaIncidencia")
        CriaInsert("VerbaTipoCalculo")
        CriaInsert("VerbaTipoProcesso")
        CriaInsert("Formula")
        CriaInsert("BaseFormula")
        CriaInsert("IncidenciaCalculo")
        CriaInsert("PersonalizacaoVerba")
        CriaInsert("FaixaCalculo")
        CriaInsert("ConstanteCalculo")
        CriaInsert("VinculoEmpregaticio")
        CriaInsert("VinculoEmpregaticioVerba")
        CriaInsert("AgenteNocivo")
        CriaInsert("TipoFundoPrevidencia")
        CriaInsert("TipoMedia")
        CriaInsert("TipoMediaIncidencia")
        CriaInsert("InstalacaoCalendario")
        CriaInsert("Ausencia")
        CriaInsert("InstalacaoDependente")
        CriaInsert("Convenio")
        CriaInsert("VerbaAfastamento")

        If glbRelatorioCancelado = False Then
            SULibrary.supSMsgBox("Término da Exportação", vbOKOnly + vbInformation)
        End If
    End Sub

    ''' <summary>
    ''' Places the cancel button just right of the notice panel on the desktop. It also sets
    ''' glbParametro1 to "Importa", matching the import mode the form starts in.
    ''' </summary>
    Public Sub Form_Load()
        Try

            If SULibrary.supAmbienteDesktop = True Then
                CObj(cmdCancelaProcesso).Top = pnlAviso.Top
                CObj(cmdCancelaProcesso).Left = pnlAviso.Left + pnlAviso.Width
            End If
            ajustaPropriedadesPadrao(Me.Form)
            glbParametro1 = "Importa"

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)

        End Try
    End Sub
    Private Sub ImportaWork()
        ' This local hides the field of the same name; it accumulates the pieces of one statement
        ' until its "@Fim@" arrives.
        Dim locChaveComposta As String = ""
        Dim locChaveEstrangeira As String = ""
        Dim locCdPessoa As String = ""
        Dim locCdClone As String = ""

        locContador = 0

        VB6FileMethods.FileOpen6(locArquivo, txtNmArquivo.Text, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

        'Pula Cabeçalho
        locLinha = VB6FileMethods.FileLineInput6(locArquivo)  'tira o cabeçalho
        locLinha = VB6FileMethods.FileLineInput6(locArquivo)  'tira a versao

        locLinha = ""

        supBeginTrans()

        'deleta tabelas
        DeletaTabelas()

        While VB6FileMethods.EOF6(locArquivo) = False
            locLinha = VB6FileMethods.FileLineInput6(locArquivo)
            ' Me.locLinha and locLinha are the same field here, so the decoded text replaces the
            ' raw line.
            Me.locLinha = Decode(locLinha, 0)

            locContador = locContador + 1
            If SULibrary.supAmbienteDesktop = True Then
                'cria Insert
                pnlAviso.Caption = "Carregando Tabelas... " & locContador
                VB6Methods.DoEvents6()
            End If
            If glbRelatorioCancelado = True Then
                supRollback()

                VB6FileMethods.FileClose6(locArquivo)
                Exit Sub
            End If

            'cria update para pessoa

            If InStr(locLinha, "%1@") > 0 Then
                locChaveEstrangeira = Mid(locLinha, InStr(locLinha, "%1@") + 3)
                locCdPessoa = Mid(locChaveEstrangeira, 1, InStr(locChaveEstrangeira, "%2@") - 1)
                locChaveEstrangeira = Mid(locLinha, InStr(locLinha, "%2@") + 3)
                locCdClone = Mid(locChaveEstrangeira, 1, InStr(locChaveEstrangeira, "%3@") - 1)

                locLinha = Mid(locLinha, 1, InStr(locLinha, "%1@") - 1) & ProcuraCodigoPessoa(locCdPessoa, locCdClone) & Mid(locLinha, InStr(locLinha, "%3@") + 3)

            End If

            If InStr(locLinha, "@Fim@") > 0 Then
                'Final da Linha de SQL, então o comando pode ser executado
                locChaveComposta = locChaveComposta & Mid(locLinha, 1, InStr(locLinha, "@Fim@") - 1)

                ' On failure the transaction is rolled back and the routine returns; Importa's
                ' cleanup then closes the file.
                If Not supCreateRecordset(locChaveComposta, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execute, SULibrary.glbPlataforma) Then
                    supRollback()
                    supSMsgBox("Ocorreu erro na importação. Processo Cancelado!", vbExclamation)

                    Exit Sub
                End If

                locChaveComposta = ""
            Else
                ' A line without the end marker is only part of a statement, so it is kept and
                ' joined with the lines that follow.
                locChaveComposta = locChaveComposta & locLinha
            End If

        End While
        supCommitTrans()

        VB6FileMethods.FileClose6(locArquivo)
    End Sub

    ''' <summary>
    ''' Returns nrVersao from the first row of VersaoBanco, or an empty string when the query fails
    ''' or the table is empty.
    ''' </summary>
    Private Function LeVersaoBanco() As String
        Dim locVersao As String = ""
        glbSQL = "Select * from VersaoBanco"
        If Not SULibrary.supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.glbPlataforma) Then
            locVersao = ""
        Else

            If glbSnapShot.EOF = True Then
                locVersao = ""
            Else
                locVersao = glbSnapShot![nrVersao].Value
            End If

            glbSnapShot.Close()

        End If
        LeVersaoBanco = locVersao
    End Function

    Public Sub optExporta_Click()
        Try


            ' The button keeps the key "Importa" that sbbButtonBar_OutrosEventos matches; only its
            ' Tag and glbParametro1 change with the mode.
            sbbButtonBar.Buttons("Importa").Tag = "Exporta"

            txtNmArquivo.Caption = "Arquivo Origem:"
            glbParametro1 = "Exporta"

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub optImporta_Click()
        Try


            sbbButtonBar.Buttons("Importa").Tag = "Importa"

            txtNmArquivo.Caption = "Arquivo Destino:"
            glbParametro1 = "Importa"
            supVoltaCampo(txtNmArquivo)

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Returns the cdClone of the given person, or an empty string when the lookup fails or no such
    ''' person exists.
    ''' </summary>
    Private Function ProcuraClone(ByVal PcdPessoa As Integer) As String
        Dim locRetorno As String = ""

        locSQL = "Select cdClone from Pessoa where cdPessoa = " & PcdPessoa
        If Not SULibrary.supCreateRecordset(locSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.glbPlataforma) Then
            Return locRetorno
        End If

        If glbSnapShot.EOF = False Then
            locRetorno = glbSnapShot![cdClone].Value
        End If
        glbSnapShot.Close()

        ProcuraClone = locRetorno
    End Function
    ''' <summary>
    ''' Maps an exported person to a local code. A local Pessoa row with the same cdClone wins.
    ''' Otherwise, if the same code is free locally, the exported code is kept. If that code is
    ''' taken by a person with a different clone, the next code after locMaiorCdPessoa is used: with
    ''' a maximum of 50 the result is 51, and the next such clash gets 52.
    ''' </summary>
    Private Function ProcuraCodigoPessoa(ByVal PPessoa As Object, ByVal PClone As Object) As Double
        Dim locRetorno As Double
        locRetorno = PPessoa
        ' Single quotes in the clone are doubled so that the value stays inside the SQL string
        ' literal.
        locSQL = "Select cdPessoa from Pessoa where cdClone = '" & Replace(CStr(PClone), "'", "''") & "'"
        If Not SULibrary.supCreateRecordset(locSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.glbPlataforma) Then
            Return locRetorno
        End If

        If glbSnapShot.EOF = False Then
            locRetorno = glbSnapShot![cdPessoa].Value
        Else
            glbSnapShot.Close()
            locSQL = "Select cdPessoa, cdClone from Pessoa where cdPessoa = " & CDbl(PPessoa)
            If Not SULibrary.supCreateRecordset(locSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.glbPlataforma) Then
                Return locRetorno
            End If
            If glbSnapShot.EOF = False Then

                If glbSnapShot![cdClone].Value = PClone Then
                    locRetorno = glbSnapShot![cdPessoa].Value
                Else
                    locMaiorCdPessoa = locMaiorCdPessoa + 1
                    locRetorno = locMaiorCdPessoa
                End If
            Else
                locRetorno = PPessoa


            End If

            glbSnapShot.Close()

        End If


        ProcuraCodigoPessoa = locRetorno
    End Function

    ''' <summary>
    ''' The "where 1 = 0" query returns no rows but still exposes the column metadata. The type of
    ''' the column whose name matches PCampo is returned, or 0 when no name matches.
    ''' </summary>
    Private Function TipoDoCampo(ByVal PTabela As Object, ByVal PCampo As Object) As Short
        Dim locRetorno As Short = 0

        locSQL = "Select " & PCampo & " from " & PTabela & " where 1 = 0 "
        If Not SULibrary.supCreateRecordset(locSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.glbPlataforma) Then

        End If

        For x = 0 To glbSnapShot.Fields.Count - 1
            If PCampo = glbSnapShot(x).Name Then
                locRetorno = glbSnapShot(x).Type
                Exit For
            End If
        Next x
        glbSnapShot.Close()

        TipoDoCampo = (locRetorno)
    End Function

    ''' <summary>
    ''' Validates the name whenever focus leaves the field, except when it moves to a mode button.
    ''' The text from the first "." onward must be ".ger", ignoring case, so "carga.GER" passes but
    ''' "carga.v1.ger" fails. For import it also checks the file's two header lines.
    ''' </summary>
    Public Sub txtNmArquivo_Leave()
        Try


            If Form.ActiveControl6 Is Me.optImporta Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is Me.optExporta Then
                Exit Sub
            End If

            If supValidaCampo(Me.txtNmArquivo) = False Then
                Exit Sub
            End If

            'verifica se o campo foi preenchido
            'verifica se ponto eh.ger
            If InStr(Me.txtNmArquivo.Text, ".") = 0 Then
                supSMsgBox("Arquivo Inválido!", vbExclamation)
                SULibrary.supVoltaCampo(txtNmArquivo)
                Exit Sub
            End If

            ' Mid starting at the first dot takes everything after it, so a name with several dots
            ' fails this check.
            If UCase(Mid(Me.txtNmArquivo.Text, InStr(Me.txtNmArquivo.Text, "."))) <> UCase(".ger") Then
                supSMsgBox("Arquivo Inválido!", vbExclamation)
                SULibrary.supVoltaCampo(txtNmArquivo)

                Exit Sub
            End If
            ' Export needs only a valid name; the file may not exist yet.
            If optExporta.Value = True Then
                Exit Sub
            End If

            'verifica se o arquivo existe

            If VB6Methods.Dir6(txtNmArquivo.Text, vbNormal) <> "" Then
                locArquivo = VB6FileMethods.FreeFile6(0)
                VB6FileMethods.FileOpen6(locArquivo, txtNmArquivo.Text, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

                'verifica se é arquivo de carga
                locLinha = VB6FileMethods.FileLineInput6(locArquivo)
                Me.locLinha = Decode(locLinha, 0)

                If InStr(locLinha, "GPcetil - Arquivo de Carga Inicial - ") = 0 Then
                    supSMsgBox("Arquivo Inválido", vbExclamation)
                    VB6FileMethods.FileClose6(locArquivo)
                    Exit Sub
                End If

                locLinha = VB6FileMethods.FileLineInput6(locArquivo)
                Me.locLinha = Decode(locLinha, 0)  'tira a versao 

                ' Mid from position 8 drops the 7-character "Versão:" prefix, so "Versão:12"
                ' yields "12" for the comparison.
                If LeVersaoBanco() <> Mid(locLinha, 8) Then
                    supSMsgBox("Versão inválida", vbExclamation)
                    VB6FileMethods.FileClose6(locArquivo)
                    Exit Sub
                End If

                VB6FileMethods.FileClose6(locArquivo)
                ' Cleared only when the header and version match, so a later import does not start
                ' as already cancelled.
                glbRelatorioCancelado = False

            End If

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Returns -1 to block the import when FichaFinanceira has any cdMatricula value or cannot be
    ''' counted, and 0 when the count is zero.
    ''' </summary>
    Private Function VerificaBaseDados() As Short
        VerificaBaseDados = 0

        locSQL = "Select count(cdMatricula) as x from FichaFinanceira"

        If Not SULibrary.supCreateRecordset(locSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.glbPlataforma) Then
            VerificaBaseDados = -1
            Exit Function
        End If

        If glbSnapShot.EOF = False Then
            If glbSnapShot![x].Value > 0 Then
                VerificaBaseDados = -1
            End If
        End If

        glbSnapShot.Close()

    End Function

End Class
