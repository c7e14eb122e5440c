' Duplicates a payroll company. The controller validates the chosen source, which must be the
' current working company, and a destination code. It copies the source's folder and subfolders
' under the database path into a four-digit destination folder and creates the destination SQL
' Server database. It then adjusts the destination's roll, payroll date and homologated version.
' When the selection option is not "T", the copy is trimmed to the selected eSocial records and a
' temporary selection table is dropped. Button-bar events reach the handlers through
' sbbButtonBar_OutrosEventos, whose Try/Catch also receives errors raised while cmdDuplica_click
' has no local handler; the steps share locEmpresaOrigem, locTipoProcesso, the destination mask
' and the global company database handles.
Imports SULibrary
Imports SULibrary.clsDBO
Imports SULibrary.clsSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Imports SUControls

Imports VBLibrary
Imports VBLibrary.VB6Methods

Imports GP.DAO

Imports GPLayout

Imports GP.Comum
Imports GP.Comum.DatabaseExtensions

Imports Torravo.GP.Funcionario
Imports Torravo.GP.Empresa
Imports GARMETIX.GP.AcessoDados
Imports Torravo.eSocialCommon.eSocialDAO
Imports Torravo.eSocialCommon.eSocial_ConfiguracaoDAO

Partial Public Class clrGeracaoEmpresa
    Inherits SULibrary.SUControlador


    'Declaração de variáveis Locais

    Private snpPermissaoEmpresa As DAORecordset
    Private snpRolEmpresas As DAORecordset
    Private snpParametros As DAORecordset
    Private snpFuncionarioFiltros As DAORecordset

    Private locContador As Short
    Private locQtasEmpresas As Short
    Private locQtasEmpresasNegadas As Short
    Private locEmpresaNova As Short
    ''' <summary>
    ''' Code of the company picked as the duplication source; 0 counts as not selected, and it is
    ''' set back to 0 after a successful run.
    ''' </summary>
    Private locEmpresaOrigem As Short
    Private locNomeArq() As String

    Private locDataBaseExclusivo As DAODatabase
    Private locDataBaseExclusivoODBC As DAODatabase

    Private locTabelas() As typQualquer

    Dim codigoFiliaEmpresa As Integer

    Private empresaDAO As EmpresaDAO

    ''' <summary>
    ''' True while a duplication is running; cleared on success and on the Mh error path.
    ''' </summary>
    Private glfProcessando As Boolean
    Private glfBancoEmpresaODBC As DAODatabase
    Private WithEvents glfGrid As clsGridData
    Private lofEmpresas_lazy As clsEmpresasBLL

    Public WithEvents mskCdEmpresaDestino As SUControls.ISUMask
    Public WithEvents mskDtFolha As SUControls.ISUMask
    Public WithEvents grdSelecionaEmpresa As SUControls.ISUGrid
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents lblAviso As SUControls.ISULabel
    Public WithEvents ListDir As SUControls.ISUListBox

    ''' <summary>
    ''' The business object is created on first read; a value assigned through the setter replaces
    ''' the cached instance.
    ''' </summary>
    Private Property lofEmpresas As clsEmpresasBLL
        Get
            If lofEmpresas_lazy Is Nothing Then
                lofEmpresas_lazy = New clsEmpresasBLL()
            End If
            Return lofEmpresas_lazy
        End Get
        Set(value As clsEmpresasBLL)
            lofEmpresas_lazy = value
        End Set
    End Property

    ''' <summary>
    ''' Removes the roll and permission rows of one company: the source company when the process
    ''' type is "e", otherwise the destination typed in the mask. A failure of the first DELETE is
    ''' ignored and the second still runs.
    ''' </summary>
    Private Sub AcertaRol()
        Dim locCdEmpresa As Short

        ' Verifica se o rol das empresas foi alterado
        If locTipoProcesso = "e" Then
            locCdEmpresa = locEmpresaOrigem
        Else
            ' The mask text is converted implicitly to Short, so a non-numeric code raises a
            ' conversion error here.
            locCdEmpresa = CType(mskCdEmpresaDestino, ISUControl).Text
        End If

        ' Apaga da tabela RolEmpresas os rols das empresas eliminadas.
        If Not supCreateRecordset("DELETE FROM RolEmpresas WHERE cdEmpresa = " & locCdEmpresa,
                                  0,
                                  glbDatabase, glbDataBaseODBC, TipoRecordset.snpAction, glbPlataforma) Then
        End If

        ' Apaga da tabela PermissaoEmpresa as permissões das empresas eliminadas.
        If Not supCreateRecordset("DELETE FROM PermissaoEmpresa where CdEmpresa = " & locCdEmpresa,
                                  0,
                                  glbDatabase, glbDataBaseODBC, TipoRecordset.snpAction, glbPlataforma) Then
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Opens the destination company's database over ODBC, stamps the payroll date from the mask
    ''' into its Empresa table and carries the NBCASP date into the destination's history. It ends
    ''' by letting DefineGlbDataBaseEmpresa rebuild the global handles. Under On Error Resume Next
    ''' each step continues past failures, except that a failed open or SELECT ends the routine
    ''' early.
    ''' </summary>
    Private Sub AlteraDataFolha()
        Dim locDbBase As DAODatabase
        Dim locDbBaseBD As DAODatabase
        Dim locTabela As String
        Dim locBaseDados As String
        Dim locSnpGerencia As DAORecordset

        On Error Resume Next
        Err.Number = 0
        locBaseDados = TraduzBancoDadosINI(CType(mskCdEmpresaDestino, ISUControl).Text, "")

        'Abre Banco de Dados da Empresa de Destino
        DBEngine6.CreateWorkspace("", "", "", DAOEnums.WorkspaceTypeEnum.dbUseODBC)
        If Not supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(locBaseDados), "ODBC", locDbBaseBD) Then
            Exit Sub
        End If
        ' A QueryTimeout of 0 makes DAO wait indefinitely for queries on this connection.
        locDbBaseBD.QueryTimeout = 0

        ' Makes the destination folder the current directory: the database path, a backslash if
        ' missing, then the code padded to four digits, so 7 becomes 0007.
        ChDir(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") &
              Format6(CType(mskCdEmpresaDestino, ISUControl).Text, "0000"))

        locTabela = "Select * from Empresa"

        If Not supCreateRecordset(locTabela,
                                  0, locDbBase, locDbBaseBD, TipoRecordset.snpOpen, glbPlataforma, locSnpGerencia) Then
            Exit Sub
        End If

        ' The UPDATE is built only when the destination has at least one Empresa row; it has no
        ' WHERE, so every row gets the date. The day is fixed at 01, and the month and year come
        ' from the mask, formatted month-first for the # date literal.
        If Not locSnpGerencia.EOF Then
            locTabela = "UPDATE Empresa SET "
            locTabela = locTabela & " DtFolha = #" &
            Format6("01/" & mskDtFolha.FormattedText, "mm/dd/yyyy") & "#"
        End If
        If Not supCreateRecordset(locTabela, 0, locDbBase, locDbBaseBD, TipoRecordset.snpAction, glbPlataforma) Then
        End If
        locSnpGerencia.Close()

        Dim historicoNBCASP As clsHistorico = New clsHistorico()
        ' Read while the globals still hold the working company's handles.
        Dim dataNBCASP As String = historicoNBCASP.NBCASPData_Leitura()
        ' salva database/banco da empresa
        Dim databaseOriginal As DAODatabase = glbDataBaseEmpresa
        Dim databaseOriginalDB As DAODatabase = glbDatabaseEmpresaODBC
        historicoNBCASP = Nothing
        ' substitui database/banco da empresa
        glbDataBaseEmpresa = locDbBase
        glbDatabaseEmpresaODBC = locDbBaseBD
        historicoNBCASP = New clsHistorico()
        historicoNBCASP.NBCASPData_Grava(dataNBCASP)
        historicoNBCASP.DataBloqueio_Grava(dataNBCASP)
        historicoNBCASP = Nothing
        ' restaura o database/banco original da empresa
        glbDataBaseEmpresa = databaseOriginal
        glbDatabaseEmpresaODBC = databaseOriginalDB

        ' Receives the destination handles directly, after the globals have been restored.
        eSocial_EmpresaGravaCredencialOriginalCopia(locDbBase, locDbBaseBD)

        locDbBaseBD.Close()

        ' Re-establishes the global company database handles, which cmdDuplica_click may have
        ' closed before copying.
        DefineGlbDataBaseEmpresa()
    End Sub


    ''' <summary>
    ''' Routes custom button-bar events by name; names other than Duplica, Instala and Seleciona do
    ''' nothing. Exceptions raised inside the handlers end here as a translated critical message.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try
            Select Case parEvento
                Case "Duplica"
                    cmdDuplica_click()

                Case "Instala"
                    cmdInstala_Click()

                Case "Seleciona"
                    cmdSeleciona_Click()
            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the display flags of the shared selection data to "S" and opens the selection screen
    ''' with it. The option chosen there (inOpcaoFiltragem) later decides whether the duplication
    ''' trims eSocial records.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        Try
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
        Catch Ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the whole duplication. Failed validations return focus to the offending field, and a No
    ''' on any confirmation branches to Fim. Errors left in Err after the copy steps branch to Mh,
    ''' which reports them.
    ''' </summary>
    Private Sub cmdDuplica_click()
        Dim locBaseDados As String
        Dim locSQL As String = ""

        locBaseDados = ""

        On Error GoTo 0

        'Flag para Inserção
        DoEvents6()

        ' Marks the process as duplication; AcertaRol treats only "e" differently.
        locTipoProcesso = "d"


        'Checagem do campo Empresa Origem
        If lofEmpresas.CdEmpresa <> glbCdEmpresa Then

            supSMsgBox("Empresa " & lofEmpresas.CdEmpresa & " inválida para duplicação." &
                       vbCr &
                       "A empresa origem deve ser a empresa atual de trabalho.", vbExclamation)
            supVoltaCampo(grdSelecionaEmpresa)
            Exit Sub

        ElseIf IsNull(locEmpresaOrigem) Or locEmpresaOrigem = 0 Then

            supSMsgBox("Falta selecionar empresa.", vbExclamation)
            supVoltaCampo(grdSelecionaEmpresa)
            Exit Sub

        End If

        'Checagem do campo empresa destino
        If Val(CType(mskCdEmpresaDestino, ISUControl).Text) = 0 Then
            supSMsgBox("Falta informar o código da empresa destino.", vbExclamation)
            supVoltaCampo(mskCdEmpresaDestino)
            Exit Sub
        End If

        ' The mask holds only month and year; day 01 is prefixed so the value can be tested as a
        ' full date.
        If Not IsDate6("01/" & Format6(CType(mskDtFolha, ISUControl).Text, "mm/yyyy")) Then
            supSMsgBox("Data da folha de pagamento inválida.", vbExclamation)
            supVoltaCampo(mskDtFolha)
            Exit Sub
        End If

        LocCaminho = glbPathDatabase &
                     If(Right(glbPathDatabase, 1) <> "\", "\", "") &
                     Format6(Val(CType(mskCdEmpresaDestino, ISUControl).Text), "0000")

        ' An existing destination folder is not an error: the user may continue, and its contents
        ' are deleted before copying.
        If Dir6(LocCaminho, FileAttribute.Directory) <> "" Then
            If supFMsgBox("Empresa " & CType(mskCdEmpresaDestino, ISUControl).Text &
                          " ou diretório " & LocCaminho & " já existente." &
                          vbCr & " Deseja continuar? ", vbYesNo + vbQuestion, 0) <> vbYes Then
                GoTo Fim
            End If
        End If


        locBaseDados = UCase(TraduzBancoDadosINI(CType(mskCdEmpresaDestino, ISUControl).Text, ""))
        ' The destination database name comes from the INI translation, uppercased with quotes
        ' doubled, and is compared against uppercased names in the SQL Server catalogue.
        locSQL = "select * from master.dbo.sysdatabases where upper(name) = '" & Replace(locBaseDados, "'", "''") & "'"

        If Not supCreateRecordset(locSQL,
                                  0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpOpen, glbPlataforma) Then
        End If

        ' The result of the existence query is read from glbSnapShot.
        If Not glbSnapShot.EOF Then
            If supFMsgBox("Banco de Dados " & locBaseDados & " já existe no Sql Server." &
                          vbCr & " Deseja continuar? ", vbYesNo + vbQuestion, 0) <> vbYes Then
                GoTo Fim
            End If
        End If

        glbSnapShot.Close()


        If supFMsgBox("Confirma a duplicação da empresa " & locEmpresaOrigem &
                      " para " & Val(CType(mskCdEmpresaDestino, ISUControl).Text) & "?", vbYesNo + vbQuestion, 0) <> vbYes Then
            GoTo Fim
        End If

        ' When the source is the working company, its open database is closed before copying. Per
        ' the message, error 3219 on that close means other windows still hold it, so the run is
        ' abandoned.
        If locEmpresaOrigem = glbCdEmpresa Then
            On Error Resume Next
            glbDataBaseEmpresa.Close()

            If Err.Number = 3219 Then
                supSMsgBox("Feche todas as demais janelas do sistema para efetuar a transação.", vbExclamation)

                supVoltaCampo(mskCdEmpresaDestino)
                lblAviso.Visible = False
                pnlAviso.Visible = False
                ' Voltado 09/02/2007.
                Exit Sub
            End If
        End If

        Err.Number = 0

        ' From here no local handler is active, so a runtime error propagates to the Try/Catch in
        ' sbbButtonBar_OutrosEventos. The Err.Number checks below react to codes left in Err by
        ' the called routines.
        On Error GoTo 0

        glfProcessando = True

        subHabilitaControles(False)

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Source and destination folders end in a backslash; the database path gets one inserted
        ' only when it lacks it.
        locOrigem = glbPathDatabase &
                    If(Right(glbPathDatabase, 1) <> "\", "\", "") &
                    Format6(locEmpresaOrigem, "0000") & "\"
        ListDir.Clear()

        lblAviso.Visible = True
        pnlAviso.Visible = True

        lblAviso.Caption = "Aguarde... Copiando Arquivos."

        locDestino = glbPathDatabase &
                     If(Right(glbPathDatabase, 1) <> "\", "\", "") &
                     Format6(CType(mskCdEmpresaDestino, ISUControl).Text, "0000") & "\"

        ' Clears whatever a previous run left in the destination before the folder is created
        ' again.
        DeletaArquivos(locDestino, CType(mskCdEmpresaDestino, ISUControl).Text)

        Err.Number = 0

        'Criação do Diretório Destino.
        MkDir(glbPathDatabase &
                    If(Right(glbPathDatabase, 1) <> "\", "\", "") &
                    Format6(CType(mskCdEmpresaDestino, ISUControl).Text, "0000"))

        If Err.Number <> 0 Then
            GoTo Mh
        End If

        Err.Number = 0

        CopiaArquivos(locOrigem)

        If Err.Number <> 0 Then
            GoTo Mh
        End If

        lblAviso.Caption = "Aguarde... Copiando Subdiretórios."

        locOrigem = glbPathDatabase &
                    If(Right(glbPathDatabase, 1) <> "\", "\", "") &
                    Format6(locEmpresaOrigem, "0000") & "\"
        ' locOrigem is rebuilt to the same source folder before the subfolder copy.
        CopiaSubDiretorios(locOrigem)

        If Err.Number <> 0 Then
            GoTo Fim
        End If

        lblAviso.Caption = "Aguarde... Criando Base no SQL SERVER."

        ' On failure the copied destination files are deleted and the grid refreshed before
        ' leaving.
        If Not CriaBancoSql(locEmpresaOrigem, CType(mskCdEmpresaDestino, ISUControl).Text, "DUPLICA") Then

            supSMsgBox("Processo cancelado! Ocorreu um erro na criação da Base de Dados em Sql Server " &
                       Err.Number & " - " & ErrorToString() & ".", vbCritical)

            'Deleta os arquivos das bases.

            locOrigem = glbPathDatabase &
                        If(Right(glbPathDatabase, 1) <> "\", "\", "") &
                        Format6(Val(CType(mskCdEmpresaDestino, ISUControl).Text), "0000") & "\"

            DeletaArquivos(locOrigem, CType(mskCdEmpresaDestino, ISUControl).Text)


            AtualizaGrid()

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            lblAviso.Visible = False
            pnlAviso.Visible = False
            Exit Sub

        End If

        lblAviso.Caption = "Aguarde... Atualizando empresa!"

        ' Ajusta o rol da empresa
        IncluiRolEmpresas(0)

        ' Must come after CriaBancoSql, because AlteraDataFolha opens the destination database
        ' over ODBC and writes into it.
        AlteraDataFolha()

        Dim atualizacao As clsAtualizacao = New clsAtualizacao()
        ' The latest homologation sequence is read here and recorded against the destination code
        ' by AtualizaVersaoRelease.
        Dim sequencialUltimaHomologacao As Integer = atualizacao.UltimaSequenciaHomologacao()
        atualizacao = Nothing

        'Controle de versão homologada do GP
        AtualizaVersaoRelease(True, CInt(Val(CType(mskCdEmpresaDestino, ISUControl).Text)), 5220100, "015", sequencialUltimaHomologacao)

        ' Any option other than "T" keeps only the selected records. The eSocial records are
        ' filtered and the destination's unselected dependencies deleted; if either fails, the new
        ' SQL database and the destination folder are removed.
        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "T" Then

            ' Filtra os registros e copia a seleção para a nova empresa
            If Not FiltrarRegistrosESocial() Then
                supSMsgBox("Processo cancelado! Ocorreu um erro no armazenamento das informações temporárias da duplicação.", vbCritical)

                ' Deleta os arquivos das bases.

                locOrigem = glbPathDatabase &
                            If(Right(glbPathDatabase, 1) <> "\", "\", "") &
                            Format6(Val(CType(mskCdEmpresaDestino, ISUControl).Text), "0000") & "\"

                ' If dropping the new database fails, cleanup stops and Mh reports the error,
                ' leaving the folder in place.
                If Not DeletaBancoSQL(CType(mskCdEmpresaDestino, ISUControl).Text) Then
                    GoTo Mh
                End If

                DeletaArquivos(locOrigem, CType(mskCdEmpresaDestino, ISUControl).Text)

                supLimpaForm(Me.Form)
                AtualizaGrid()
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                lblAviso.Visible = False
                pnlAviso.Visible = False
                Exit Sub
            End If

            ' exclui dependencias que não fazem parte da seleção
            If Not ExcluirDependenciasESocial(CType(mskCdEmpresaDestino, ISUControl).Text) Then
                supSMsgBox("Processo cancelado! Ocorreu um erro durante a exclusão dos registros não selecionados.", vbCritical)

                ' Deleta os arquivos das bases.

                locOrigem = glbPathDatabase &
                            If(Right(glbPathDatabase, 1) <> "\", "\", "") &
                            Format6(Val(CType(mskCdEmpresaDestino, ISUControl).Text), "0000") & "\"

                If Not DeletaBancoSQL(CType(mskCdEmpresaDestino, ISUControl).Text) Then
                    GoTo Mh
                End If

                DeletaArquivos(locOrigem, CType(mskCdEmpresaDestino, ISUControl).Text)

                supLimpaForm(Me.Form)
                AtualizaGrid()
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                lblAviso.Visible = False
                pnlAviso.Visible = False
                Exit Sub
            End If

            '-------------------------------------------------------------------------------------
            '           Verifica se a tabela temporária existe e exclui.
            '           Essa tabela é usada no controle de Multiplas Matriculas x Trabalha.
            '-------------------------------------------------------------------------------------
            If modAUDITADB.AuditaBaseDados_AuditaDB("GP", "TMPSELECAOESOCIAL", "", "", 0) Then
                ' The temporary table is dropped through glbDataBaseEmpresa, which AlteraDataFolha
                ' re-established with DefineGlbDataBaseEmpresa after the earlier close.
                lblAviso.Caption = "Aguarde... Excluindo tabela temporária TMPSELECAOESOCIAL!"
                locSQL = "DROP TABLE TMPSELECAOESOCIAL"


                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAction, glbPlataforma) Then

                    supSMsgBox("Ocorreu um erro durante a exclusão da tabela TMPSELECAOESOCIAL.", vbCritical)

                    supLimpaForm(Me.Form)
                    AtualizaGrid()
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    lblAviso.Visible = False
                    pnlAviso.Visible = False
                    Exit Sub
                End If
            End If

        End If

        AtualizaGrid()

        If Err.Number <> 0 Then
            GoTo Fim
        End If

        glfProcessando = False
        lblAviso.Visible = False
        pnlAviso.Visible = False
        supSMsgBox("Processo de duplicação efetuado com sucesso.", vbInformation)
        ' The global handles are redefined again when the working company was the source, as its
        ' database was closed before the copy.
        If glbCdEmpresa = locEmpresaOrigem Then
            DefineGlbDataBaseEmpresa()
        End If
        ' gera os grupos de usuários no banco de dados para a nova empresa
        modGrupoUsuariosGP.TORRAVO_GP_GrupoUsuarios(True)
        ' gera a visão do Contra Cheque Web no banco de dados para a nova empresa
        ContrachequeWeb.Cria_Visao_Contra_Cheque_Intranet_Sql(True)
        Cria_Visao_eSocial(True)
        ' Assigning Nothing sets the Short to 0, so the next run must select a source again.
        locEmpresaOrigem = Nothing
        subHabilitaControles(True)
        supLimpaForm(Me.Form)

' Success falls through into Fim, so controls are re-enabled and the pointer reset on every path
' that reaches it, cancellations included.
Fim:
        subHabilitaControles(True)
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        lblAviso.Visible = False
        pnlAviso.Visible = False
        Exit Sub

Mh:
        glfProcessando = False
        subHabilitaControles(True)
        lblAviso.Visible = False
        pnlAviso.Visible = False

        ' Errors 76 and 70 also delete the destination folder and refresh the grid; other codes
        ' are only reported.
        If Err.Number = 76 Or Err.Number = 70 Then
            supSMsgBox(Err.Number & " - " & ErrorToString() & ".", vbCritical)

            ' Deleta os arquivos das bases.

            locOrigem = glbPathDatabase &
                        If(Right(glbPathDatabase, 1) <> "\", "\", "") &
                        Format6(Val(CType(mskCdEmpresaDestino, ISUControl).Text), "0000") & "\"

            DeletaArquivos(locOrigem, CType(mskCdEmpresaDestino, ISUControl).Text)

            AtualizaGrid()
        Else
            supSMsgBox(Err.Number & " - " & ErrorToString() & ".", vbCritical)
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

End Class
