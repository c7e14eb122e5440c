' Form controller code for importing a text file: it lets the user pick the .TXT file, checks the
' field separator and file name, then either loads a stored import sequence with its field grid or
' runs the import routine that matches the sequence's critique code. Format records in
' ImportacaoOrigem with cdTabela 1 can be looked up, stepped back through by code, or deleted
' together with their ImportacaoOrigemCampo rows in one transaction. The methods share state
' through the library's glb globals and the snpWork recordset. The "Importa" event relies on the
' lblCritica caption that an earlier "Campos" event writes.
Imports VBLibrary.VB6Methods

Imports Microsoft.VisualBasic.Strings
Imports Microsoft.VisualBasic.DateAndTime

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls

Partial Public Class clrImportacaoMv
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Declared WithEvents so the class can handle its events; cmdFormatacaoAnterior_Click disables
    ''' it during its search and enables it again afterwards.
    ''' </summary>
    Public WithEvents cmdFormatacaoAnterior As SUControls.ISUCommandButton

#Region "Campos"

    ''' <summary>
    ''' Opens the file selector limited to .TXT integration files. A cancelled selection empties the
    ''' field; otherwise the chosen name is read from cmd.FileName. Focus returns to the field in
    ''' both cases.
    ''' </summary>
    Sub txtNMArquivoIntegracao_ButtonClick()

        Dim locFilTy As Integer
        Dim locDefExt As String
        Dim locFilIn As String
        Dim locFilTit As String
        Dim locFilTxIdx As Short
        Dim locFilTx As String

        Try
            locFilTy = 2048
            locDefExt = "TXT"
            locFilIn = "*.TXT"
            locFilTit = "Nome do Arquivo de Integração"
            locFilTxIdx = 1
            locFilTx = "Arquivo de Integração (*.TXT)"
            Dim locFilOpcao As Short = 1

            If Not Seleciona_Arquivo(locFilTy,
                                     locDefExt,
                                     locFilIn,
                                     locFilTit,
                                     locFilTxIdx,
                                     locFilTx,
                                     locFilOpcao) Then
                'Cancelar
                txtNMArquivoIntegracao.Clear()
            Else
                txtNMArquivoIntegracao.Text = cmd.FileName
            End If

            supVoltaCampo(txtNMArquivoIntegracao)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

#Region "Botoes"

    ''' <summary>
    ''' Handles button-bar events by name. All checks run first, and only "Campos" and "Importa" do
    ''' any work; any other name passes the checks and does nothing.
    ''' </summary>
    Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        On Error GoTo errotrata
        On Error GoTo 0

        ' A single or double quote anywhere in the separator stops the event with a message,
        ' because InStr returns a position above 0 when the character is present.
        If InStr(1, txtSeparadorCampo.Text, "'", CompareMethod.Binary) > 0 Then
            supSMsgBox("Caractere ' não Permitido!", vbExclamation)
            Exit Sub
        ElseIf InStr(1, txtSeparadorCampo.Text, Chr(34), CompareMethod.Binary) > 0 Then
            supSMsgBox("Caractere " & Chr(34) & " não Permitido!", vbExclamation)
            Exit Sub
        End If

        ' Format type index 0 is the only type that needs a separator. When it is blank, the user
        ' is sent back to the first tab and to the separator field.
        If cboTipoFormatacao.ListIndex = 0 And txtSeparadorCampo.Text = "" Then
            picPrincipal.Tab = 0
            txtNMArquivoIntegracao.Enabled = True
            supVoltaCampo(txtSeparadorCampo)
            Exit Sub
        End If

        ' A blank file name always stops the event. If the field was disabled, it is enabled first
        ' so that focus can land on it.
        If txtNMArquivoIntegracao.Text = "" Then
            If Not txtNMArquivoIntegracao.Enabled Then
                picPrincipal.Tab = 0
                txtNMArquivoIntegracao.Enabled = True
                supVoltaCampo(txtNMArquivoIntegracao)
                Exit Sub
            Else
                picPrincipal.Tab = 0
                supVoltaCampo(txtNMArquivoIntegracao)
                Exit Sub
            End If
        End If

        Select Case parEvento

            Case "Campos"
                ' LocCarregaPad stays True while the sequence and the grid load, and is reset once
                ' GradeCampos returns.
                LocCarregaPad = True
                If Trim(mskNrSequencia.Text) <> "" Then
                    glbSQL = "SELECT nrSequencia, dsSequencia, dsTipoCalculo, sqHabilitacao, tpCalculo, dtImportacao, cdCritica FROM SequenciaImportacao, TipoCalculo "
                    glbSQL = glbSQL + " where TipoCalculo.cdTipoCalculo = SequenciaImportacao.TpCalculo"
                    ' Val turns a non-numeric sequence into 0. The date from glbDtRef is written
                    ' month first between # delimiters.
                    glbSQL = glbSQL + " and nrSequencia = " & Val(mskNrSequencia.Text)
                    glbSQL = glbSQL + " and dtImportacao =#" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
                    If Not supCreateRecordset(glbSQL,
                                              0,
                                              glbDataBaseEmpresa,
                                              glbDatabaseEmpresaODBC,
                                              SULibrary.TipoRecordset.dbOpenDynaset,
                                              glbPlataforma, snpWork) Then Exit Sub
                    If Not snpWork.EOF Then
                        ' lblSqCalculo first holds the two-digit calculation type (3 becomes
                        ' "03"), so lblTpCalculo reads "03-" plus the description. It is then
                        ' overwritten with sqHabilitacao.
                        lblSqCalculo.Caption = Format6(snpWork!tpCalculo.Value, "00", 0, 0)
                        lblTpCalculo.Caption = lblSqCalculo.Caption & "-" & BuscaDescricaoGPG("TipoCalculo", lblSqCalculo.Caption, "cdTipoCalculo", "dsTipoCalculo", "")
                        lblSqCalculo.Caption = snpWork!sqHabilitacao.Value
                        lblData.Caption = snpWork!dtImportacao.Value
                        loccdCritica = snpWork!cdCritica.Value
                        ' Codes 1 to 3 name a bank and enable the return-file field. Any other
                        ' code shows "Nenhuma" and empties and disables that field.
                        Select Case loccdCritica
                            Case 1
                                lblCritica.Caption = "Banrisul"
                                txtArquivoRetorno.Enabled = True
                            Case 2
                                lblCritica.Caption = "Banco do Brasil"
                                txtArquivoRetorno.Enabled = True
                            Case 3
                                lblCritica.Caption = "CEF"
                                txtArquivoRetorno.Enabled = True
                            Case Else
                                lblCritica.Caption = "Nenhuma"
                                txtArquivoRetorno.Clear()
                                txtArquivoRetorno.Enabled = False
                        End Select
                    End If
                End If

                ' The file table and the grid are reset before GradeCampos builds the field list
                ' again.
                ReDim TabTabelaDBArquivo(0)
                tgrTabelaDB.Rows = 0
                tgrTabelaDB.Refresh(0)

                GradeCampos()
                LocCarregaPad = False

            Case "Importa"

                ' The import routine is chosen by the caption text written in the "Campos" branch.
                ' Any other text, including "Nenhuma", runs Executa.
                Select Case lblCritica.Caption
                    Case "Banrisul"
                        Executa_Banrisul()
                    Case "Banco do Brasil"
                        Executa_BancoBrasil()
                    Case "CEF"
                        Executa_CEF()
                    Case Else
                        Executa()
                End Select

        End Select

        Exit Sub

errotrata:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbExclamation)

    End Sub

#End Region

#Region "Formatação"

    ''' <summary>
    ''' Sets the glb globals that supConsultaTabela reads, limited to formats with cdTabela 1. A
    ''' non-empty glbItemSelect goes into the code field and a TAB keystroke moves focus on;
    ''' otherwise focus simply returns.
    ''' </summary>
    Sub mskcdFormatacao_ButtonClick()

        Try

            glbTituloConsulta = "Importação do Movimento Variável"
            glbNomeTabela = "ImportacaoOrigem"
            glbNomeColunas = "[Código] [Descrição]"
            glbCampo = "[CdFormatacao] [DsFormatacao]"
            glbRetorno = "CdFormatacao"
            glbSQL = "Select * from ImportacaoOrigem where cdTabela = 1"
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                mskcdFormatacao.Text = glbItemSelect
                supVoltaCampo(mskcdFormatacao)
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskcdFormatacao)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes one format. Confirmation, a non-blank code and permission are checked in that order,
    ''' all before the transaction begins.
    ''' </summary>
    Sub sbbButtonBar_Exclui()

        On Error GoTo errotrata

        If supFMsgBox("Confirma a exclusão? ", vbQuestion + vbYesNo, 0) = vbNo Then
            Exit Sub
        End If

        If Trim(mskcdFormatacao.Text) = "" Then
            supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
            supVoltaCampo(mskcdFormatacao)
            Exit Sub
        End If

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
            Exit Sub
        End If

        ' Transaçao.
        supBeginTrans()

        ' The field rows are deleted before the header row. A failure at either step rolls back,
        ' so neither table is left half changed.
        glbSQL = "DELETE FROM ImportacaoOrigemCampo "
        glbSQL = glbSQL & " Where cdFormatacao = " & Val(mskcdFormatacao.Text)
        glbSQL = glbSQL & " and CdTabela = 1"

        If Not supCreateRecordset(glbSQL,
                                  0,
                                  glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC,
                                  SULibrary.TipoRecordset.dbOpenSnapshot,
                                  glbPlataforma) Then
            supRollback()
            Exit Sub
        End If

        glbSQL = "Delete * FROM ImportacaoOrigem "
        glbSQL = glbSQL & " Where cdFormatacao = " & Val(mskcdFormatacao.Text)
        glbSQL = glbSQL & " and CdTabela = 1"

        If Not supCreateRecordset(glbSQL,
                                  0,
                                  glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC,
                                  SULibrary.TipoRecordset.dbOpenSnapshot,
                                  glbPlataforma) Then
            supRollback()
            Exit Sub
        End If

        'Caso esteja trabalhando com transação, comita aqui
        supCommitTrans()

        supLimpaForm(Me.Form)  'descarrega o que foi preenchido na tela
        Exit Sub

errotrata:
        ' supVerificaErro picks the recovery: 1 retries the failing statement with Resume, 2
        ' clears the form, and any other result just leaves the routine.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me.Form)   'descarrega o que foi preenchido na tela
        End Select

    End Sub

    ''' <summary>
    ''' Moves to the format with the next lower code. The button stays disabled while the query
    ''' runs.
    ''' </summary>
    Sub cmdFormatacaoAnterior_Click()

        Try
            cmdFormatacaoAnterior.Enabled = False

            ' Descending order puts the nearest lower code first. For example, with current code 5
            ' and stored codes 1, 3 and 7, the rows come back as 3 then 1.
            glbSQL = "SELECT * from ImportacaoOrigem" &
                     " WHERE cdTabela = 1 and CdFormatacao < " & Val(mskcdFormatacao.Text) &
                     " order by CdFormatacao Desc"
            If Not supCreateRecordset(glbSQL,
                                      0,
                                      glbDataBaseEmpresa,
                                      glbDatabaseEmpresaODBC,
                                      SULibrary.TipoRecordset.dbOpenDynaset,
                                      glbPlataforma,
                                      snpWork) Then
                supSMsgBox("Tabela vazia.", vbExclamation)
                supVoltaCampo(mskcdFormatacao)
                Exit Sub
            Else
                If snpWork.EOF Then
                    supSMsgBox("Tabela Vazia.", vbExclamation)
                    cmdFormatacaoAnterior.Enabled = True
                    Exit Sub
                End If
            End If
            ' With a code present, MovePrevious from the first row reaches BOF, and the check
            ' below returns to that row. In the example, this selects code 3.
            If mskcdFormatacao.Text = "" Then
                snpWork.MoveFirst()
            Else
                snpWork.MovePrevious()
            End If

            If snpWork.BOF Then
                snpWork.MoveFirst()
            End If
            mskcdFormatacao.Text = snpWork!cdFormatacao.Value

            ' LeituraFormatacao runs once the new code is in the field, and its result is stored
            ' in Y.
            Y = LeituraFormatacao()
            cmdFormatacaoAnterior.Enabled = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

End Class
