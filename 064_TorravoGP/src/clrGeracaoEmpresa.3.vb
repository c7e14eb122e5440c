' Manages company installations: deleting one, installing a new one, clearing the screen, and
' copying a company folder's files and subdirectories. Deletion checks the selection,
' confirmation, user authorization and exclusive access, then drops the SQL database and the
' company folder, writes the log, refreshes the grid and rebuilds shared views. Installation
' checks the destination code, names and payroll date, warns about an existing folder or database,
' then creates both, registers the company and records its version and views. The methods share
' form-level fields such as locEmpresaOrigem, locOrigem, locDestino, LocCaminho, locNomeArq and
' DirName. CopiaSubDiretorios needs LocCaminho set before it runs.
Imports GARMETIX.GP.AcessoDados
Imports GARMETIX.GP.AcessoDados.BLL
Imports GP.Dominio.Repositorio.Negocios
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN
Imports SUControls

Partial Public Class clrGeracaoEmpresa
    Inherits SUControlador


    Public WithEvents txtNmEmpresaDestino As ISUMask
    Public WithEvents txtNaEmpresaDestino As ISUMask
    Public WithEvents chkIncluiTabelas As ISUCheckBox

    Public Sub sbbButtonBar_Exclui()

        ' Until the handler is switched on further down, an error here is not caught by this
        ' routine and goes to the caller.
        On Error GoTo 0
        locTipoProcesso = "e"

        ' A missing or zero selection ends the routine before anything changes.
        If IsNull(locEmpresaOrigem) = True Or locEmpresaOrigem = 0 Then
            supSMsgBox("Falta selecionar uma empresa.", vbExclamation)
            supVoltaCampo(grdSelecionaEmpresa)
            Exit Sub
        End If

        If locEmpresaOrigem = glbCdEmpresa Then
            supSMsgBox("A empresa atual de trabalho não pode ser excluída.", vbExclamation)
            Exit Sub
        End If

        ' A single remaining row in lofEmpresas stops the deletion, so at least one company always
        ' stays.
        If lofEmpresas.Dados.Count = 1 Then
            supSMsgBox("A última empresa não pode ser excluída.", vbInformation)
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        If supFMsgBox("Atenção: esta ação é irreversível, a não ser que tenha backup da base de dados." & vbCr & "Confirma a exclusão da empresa " & locEmpresaOrigem & " ?", vbYesNo + vbQuestion) = vbNo Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        'Verifica se o usuário tem autorização para Exclusão.
        If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then
            Exit Sub
        End If
        ' From here on, any error jumps to Trata_Erro, which hides the notice panel and resets the
        ' cursor.
        On Error GoTo Trata_Erro

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        If VerificaSeTemOutrosModulosAcessandoEmpresa(locEmpresaOrigem) Then
            supSMsgBox("Para exluir a empresa é necessário acesso exclusivo." & vbCr & "É necessário sair todos os módulos do sistema TORRAVO GP, inclusive de outras estações!", vbExclamation)
            supVoltaCampo(grdSelecionaEmpresa)
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' When DeletaBancoSQL returns True, the routine leaves at once, before the folder is
        ' removed, the log written or the grid refreshed.
        If DeletaBancoSQL(locEmpresaOrigem) Then Exit Sub

        ' The code is zero-padded to four digits, so with glbPathDatabase "C:\GP" and company 7
        ' this gives "C:\GP\0007\"; the separator is added only when the base path lacks a
        ' trailing backslash.
        locOrigem = glbPathDatabase & IIf(Right(glbPathDatabase, 1) = "\", "", "\") & Format6(locEmpresaOrigem, "0000") & "\"
        DeletaArquivos(locOrigem, locEmpresaOrigem)

        locMsg = "exclusão"
        Gravalog()
        AtualizaGrid()
        AcertaRol()

        lblAviso.Visible = False
        pnlAviso.Visible = False
        supSMsgBox("Processo de exclusão terminou OK.", vbInformation)

        Dim locNovaDescricaoEmpresa As String

        locNovaDescricaoEmpresa = ""

        If locEmpresaOrigem = glbCdEmpresa Then
            SelecionaEmpresa()

            'Recarrega Variável Global de Data de Referência
            glbDtRef = LeDataReferencia()

            If supCreateRecordset("Select * from RolEmpresas WHERE CdEmpresa = " & glbCdEmpresa, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpLockOptimistic, glbPlataforma, snpRolEmpresas) Then Exit Sub

            locNovaDescricaoEmpresa = Trim(glbCaption & Format6(glbCdEmpresa, "0000") & "-" & snpRolEmpresas![NaEmpresa].Value)

            mdiPrincipal.Caption = "GP - Gestão de Pessoal - " & locNovaDescricaoEmpresa
            snpRolEmpresas.Close()
        End If

        ' Shared views and groups are rebuilt after the company is gone, so they no longer refer
        ' to it.
        eSocial_EmpresaAgrupadora_Atualiza()
        ContrachequeWeb.Cria_Visao_Contra_Cheque_Intranet_Sql(True)
        TORRAVO_GP_GrupoUsuarios(True)

        Cria_Visao_eSocial(True)


        AtualizaGrid()
        supLimpaForm(Me.Form)
        Screen6.MousePointer = MousePointerConstants.vbDefault

        Exit Sub

Trata_Erro:
        supSMsgBox("Processo cancelado! Ocorreu um erro na exclusão dos arquivos." & vbCr & Err.Number & " - " & ErrorToString() & ".", vbCritical)
        Screen6.MousePointer = MousePointerConstants.vbDefault
        lblAviso.Visible = False
        pnlAviso.Visible = False

    End Sub

    Private Sub cmdInstala_Click()

        Dim sGdb As String = ""  'Lê nome do Gdb da empresa digitado

        ' Errors never stop this routine; every step runs, and success is judged only by the
        ' Err.Number test near the end.
        On Error Resume Next
        locTipoProcesso = "i"

        ' Duplicating and deleting stay disabled while an installation is in progress.
        sbbButtonBar.Buttons("Duplica").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False

        ' Val returns 0 for empty or non-numeric text, so those inputs are rejected as well.
        If Val(mskCdEmpresaDestino.Text) = 0 Then
            supSMsgBox("Informe o código da empresa destino.", vbExclamation)
            supVoltaCampo(mskCdEmpresaDestino)
            Exit Sub
        End If

        If txtNmEmpresaDestino.Text = "" Then
            supSMsgBox("Informe o nome da empresa destino.", vbExclamation)
            txtNmEmpresaDestino.Enabled = True
            txtNaEmpresaDestino.Enabled = True
            supVoltaCampo(txtNmEmpresaDestino)
            Exit Sub
        End If

        If txtNaEmpresaDestino.Text = "" Then
            supSMsgBox("Informe o nome abreviado da empresa destino.", vbExclamation)
            txtNaEmpresaDestino.Enabled = True
            supVoltaCampo(txtNaEmpresaDestino)
            Exit Sub
        End If

        ' Prefixing day 01 turns the month and year entry into a full date before IsDate6 checks
        ' it, so "03/2024" is tested as the first of that month.
        If IsDate6(Format6("01/" & mskDtFolha.FormattedText, "mm/dd/yyyy")) = False Then
            supSMsgBox("Data da Folha de Pagamento inválida.", vbExclamation)
            supVoltaCampo(mskDtFolha)
            Exit Sub
        End If

        ' The branch code is taken from the open company only when the tables box is checked;
        ' otherwise 0 is passed to GravaEmpresa.
        codigoFiliaEmpresa = If(chkIncluiTabelas.Value <> 0, ObterCodigoFialEmpresaAberta(), 0)

        'Cria Nova Empresa (subdiretório) no HD
        LocCaminho = glbPathDatabase & IIf(Right(glbPathDatabase, 1) = "\", "", "\") & Format6(Val(mskCdEmpresaDestino.Text), "0000")

        ' An existing folder is only a warning; the user may go on and install over it.
        If Dir6(LocCaminho, vbDirectory) <> "" Then
            If supFMsgBox("Empresa " & mskCdEmpresaDestino.Text & " ou diretório " & LocCaminho & " já existente." & vbCr & " Deseja continuar? ", vbYesNo + vbQuestion) = vbNo Then
                GoTo Sai_instala
            End If
        End If

        sGdb = TraduzBancoDadosINI(Val(mskCdEmpresaDestino.Text), "")

        ' The database name is upper-cased and any single quote is doubled, so the name cannot
        ' break the query text.
        Dim SQL As String = "select * from master.dbo.sysdatabases where upper(name) = '" & Replace(UCase(sGdb), "'", "''") & "'"
        ' glbSnapShot is read only when supCreateRecordset returns False, which marks a successful
        ' open here; a row found means the database already exists.
        If Not supCreateRecordset(SQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpLockOptimistic, glbPlataforma) Then
            If Not glbSnapShot.EOF Then
                If supFMsgBox("Banco de Dados " & UCase("GP" & Format6(mskCdEmpresaDestino.Text, "0000")) & " já existe no Sql Server." & vbCr & " Deseja continuar? ", vbYesNo + vbQuestion) = vbNo Then
                    GoTo Sai_instala
                End If
            End If

        End If

        glbSnapShot.Close()

        If supFMsgBox("Confirma a Instalação da Empresa " & Val(mskCdEmpresaDestino.Text) & "?", vbYesNo + vbQuestion) = vbNo Then
            GoTo Sai_instala
        End If

        ' glfProcessando marks the screen as busy while the controls are disabled.
        glfProcessando = True
        subHabilitaControles(False)

        On Error Resume Next

        lblAviso.Visible = True
        pnlAviso.Visible = True

        lblAviso.Caption = "Aguarde... Copiando Arquivos."

        locDestino = glbPathDatabase & IIf(Right(glbPathDatabase, 1) = "\", "", "\") & Format6(mskCdEmpresaDestino.Text, "0000") & "\"
        ' Any files already in the destination folder are removed before the folder is created
        ' again.
        DeletaArquivos(locDestino, mskCdEmpresaDestino.Text)

        ' Clearing Err means errors from the checks above no longer count at the final test;
        ' errors from MkDir onward still do.
        Err.Number = 0
        MkDir(LocCaminho)


        Screen6.MousePointer = MousePointerConstants.vbHourglass

        lblAviso.Caption = "Aguarde... Criando Base no SQL SERVER."

        ' A True result undoes the new folder, refreshes the grid and stops before the company is
        ' registered.
        If CriaBancoSql(glbCdEmpresa, mskCdEmpresaDestino.Text, "INSTALA") Then
            lblAviso.Visible = False
            pnlAviso.Visible = False
            supSMsgBox("Processo cancelado! Ocorreu um erro na criação da Base de Dados em Sql Server " & Err.Number & " - " & ErrorToString() & ".", vbCritical)
            locOrigem = glbPathDatabase & IIf(Right(glbPathDatabase, 1) = "\", "", "\") & Format6(Val(mskCdEmpresaDestino.Text), "0000") & "\"
            DeletaArquivos(locOrigem, mskCdEmpresaDestino.Text)
            AtualizaGrid()
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' From this point, the open company is stored in the shared origin field.
        locEmpresaOrigem = glbCdEmpresa

        lblAviso.Caption = "Aguarde... Atualizando empresa."

        IncluiRolEmpresas(vbTrue)
        GravaEmpresa(codigoFiliaEmpresa)
        AtualizaEmpresa(mskCdEmpresaDestino.Text, txtNmEmpresaDestino.Text, txtNaEmpresaDestino.Text)

        ContrachequeWeb.Cria_Visao_Contra_Cheque_Intranet_Sql(True)
        TORRAVO_GP_GrupoUsuarios(True)

        Cria_Visao_eSocial(True)

        ' The last homologation sequence is read here and handed to AtualizaVersaoRelease as the
        ' version for the new company.
        Dim clsAtualiza = New clsAtualizacao()
        Dim nrVersao = clsAtualiza.UltimaSequenciaHomologacao()
        clsAtualiza = Nothing


        ' The connection factory is configured again from the INI file before the version and
        ' views are written for the new company.
        ConnFactory.ConnectionFactory.Configure(glbCaminhoArquivoINI, True)

        AtualizaVersaoRelease(True, Val(mskCdEmpresaDestino.Text), 5220100, "015", nrVersao)

        Call CriarViewsGP(CShort(mskCdEmpresaDestino.Text))

        AtualizaGrid()

        ' vbFalse is 0, so the success message and form reset appear only if no error occurred
        ' since Err was cleared.
        If Err.Number = vbFalse Then
            glfProcessando = False
            lblAviso.Visible = False
            pnlAviso.Visible = False
            supSMsgBox("Processo de instalação efetuado com sucesso.", vbInformation)
            subHabilitaControles(True)
            supLimpaForm(Me.Form)

        End If

' Both a cancel and the normal finish pass through here, so the controls, notice panel and cursor
' are always restored.
Sai_instala:

        subHabilitaControles(True)

        lblAviso.Visible = False
        pnlAviso.Visible = False
        Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub

Trata_Erro:
        subHabilitaControles(True)
        glfProcessando = False
        lblAviso.Visible = False
        pnlAviso.Visible = False
        supSMsgBox(Err.Number & " - " & ErrorToString() & ".", vbCritical)
        Screen6.MousePointer = MousePointerConstants.vbDefault

    End Sub

    Public Sub sbbButtonBar_Limpa()

        Try

            ' All three actions stay disabled until a new company is chosen.
            sbbButtonBar.Buttons("Instala").Enabled = False
            sbbButtonBar.Buttons("Duplica").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            chkIncluiTabelas.Value = 0
            chkIncluiTabelas.Enabled = True

            AtualizaGrid()

            Limpa_Form()

        Catch ex As Exception
            ' Any exception is reported through supTrataErro using the current Err object.
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Because locOrigem is ByRef, the assignments below also change the caller's variable.
    ''' </summary>
    Private Sub CopiaArquivos(ByRef locOrigem As Object)
        'só copiando os arquivos

        DirName = Dir6(locOrigem, vbDirectory)
        Dim locArq As Short
        Dim i As Short

        Do While DirName <> ""
            If DirName <> "." And DirName <> ".." Then
                'If is a subdirectory
                If ((GetAttr(locOrigem + DirName)) And vbDirectory) <> vbDirectory Then
                    ' The array grows ten slots at a time and index 0 is never used; the first
                    ' file makes it 0 to 10, and the eleventh makes it 0 to 20.
                    If locArq Mod 10 = 0 Then
                        ReDim Preserve locNomeArq(locArq + 10)
                    End If
                    locArq = locArq + 1
                    locNomeArq(locArq) = DirName
                End If
            End If
            ' Calling Dir6 with no arguments continues the listing started above, and an empty
            ' result ends it.
            DirName = Dir6()
        Loop

        ' Source and destination paths are rebuilt from the company codes for each file, not from
        ' the folder that was listed.
        For i = 1 To locArq
            locOrigem = glbPathDatabase & IIf(Right(glbPathDatabase, 1) = "\", "", "\") & Format6(locEmpresaOrigem, "0000") & "\" & locNomeArq(i)
            locDestino = glbPathDatabase & IIf(Right(glbPathDatabase, 1) = "\", "", "\") & Format6(Val(mskCdEmpresaDestino.Text), "0000") & "\" & locNomeArq(i)

            lblAviso.Caption = "Aguarde... Copiando o arquivo " & locNomeArq(i)
            FileCopy(locOrigem, locDestino)
            ' Error 76 (path not found) or 70 (permission denied) cancels the copy, removes the
            ' destination folder and refreshes the grid.
            If Err.Number = 76 Or Err.Number = 70 Then
                'O "70 - Permiso negado" aparece eventualmente, como se a permissão de
                'acesso em determinados momentos não fosse liberada logo após a sua
                'utilização em outra rotina.
                supSMsgBox("Processo cancelado! Ocorreu um erro na cópia dos arquivos. " & Err.Number & " - " & ErrorToString() & ".", vbCritical)
                locOrigem = glbPathDatabase & IIf(Right(glbPathDatabase, 1) = "\", "", "\") & Format6(Val(mskCdEmpresaDestino.Text), "0000") & "\"
                DeletaArquivos(locOrigem, mskCdEmpresaDestino.Text)
                AtualizaGrid()
                Exit Sub
            ElseIf Err.Number <> 0 Then
                supSMsgBox(Err.Number & " - " & ErrorToString() & ".", vbCritical)
                locOrigem = glbPathDatabase & IIf(Right(glbPathDatabase, 1) = "\", "", "\") & Format6(Val(mskCdEmpresaDestino.Text), "0000") & "\"
                DeletaArquivos(locOrigem, mskCdEmpresaDestino.Text)
                Exit Sub
            End If
        Next i

    End Sub

    Private Sub CopiaSubDiretorios(ByRef locOrigem As Object)

        'só copiando os subdiretório
        DirName = Dir6(locOrigem, vbDirectory)

        Dim locArq As Short
        Dim locSubDir() As String
        Dim i As Short

        Do While DirName <> ""
            If DirName <> "." And DirName <> ".." Then
                'If is a subdirectory
                If ((GetAttr(locOrigem & DirName)) And vbDirectory) = vbDirectory Then
                    If locArq Mod 10 = 0 Then
                        ReDim Preserve locSubDir(locArq + 10)

                    End If
                    locArq = locArq + 1
                    locSubDir(locArq) = DirName
                End If
            End If
            DirName = Dir6()
        Loop

        ' Each subdirectory is appended to ListDir and selected, then created under LocCaminho
        ' with the same name.
        For i = 1 To locArq
            ListDir.AddItem(locOrigem & locSubDir(i))
            ListDir.ListIndex = ListDir.ListCount - 1
            If supAmbienteDesktop() Then CObj(ListDir).Refresh()

            lblAviso.Caption = "Aguarde... Criando subdiretório " & locSubDir(i)
            MkDir(LocCaminho & "\" & locSubDir(i))

            ' Error 76 here means the source path vanished, so the destination is removed and the
            ' company list and grid are rebuilt.
            If Err.Number = 76 Then
                locOrigem = glbPathDatabase & IIf(Right(glbPathDatabase, 1) = "\", "", "\") & Format6(Val(mskCdEmpresaDestino.Text), "0000") & "\"
                DeletaArquivos(locOrigem, mskCdEmpresaDestino.Text)
                supSMsgBox("Processo cancelado (erro na montagem da estrutura de diretórios), a empresa selecionada provavelmente foi excluida por outro usuário durante este processo. Aguarde a reorganização, e selecione outra empresa se for o caso.", vbExclamation)
                AcertaRol()
                AtualizaGrid()
                Exit Sub
            ElseIf Err.Number <> 0 Then
                supSMsgBox(Err.Number & " - " & ErrorToString() & ".", vbCritical)
                locOrigem = glbPathDatabase & IIf(Right(glbPathDatabase, 1) = "\", "", "\") & Format6(Val(mskCdEmpresaDestino.Text), "0000") & "\"
                DeletaArquivos(locOrigem, mskCdEmpresaDestino.Text)
                Exit Sub
            Else
                ' locDestino points at the new subdirectory before TrataFiles handles the source
                ' path just added to ListDir.
                locDestino = LocCaminho & "\" & locSubDir(i)
                TrataFiles(ListDir.List(ListDir.ListCount - 1))
            End If
        Next i

    End Sub

End Class
