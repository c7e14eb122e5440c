' Maintains import layouts for absence movement records. Each layout is one header row in
' ImportacaoOrigemMvtoFalta plus field-mapping rows in ImportacaoOrigemCampoMvtoFalta, and every
' query restricts both tables to the code in mskcdFormatacao and cdTabela = 1. Change, Click and
' Leave handlers keep dependent controls consistent as the layout type changes and validate each
' field as focus leaves it. Saving replaces all field rows from TabTabelaDBArquivo and then
' updates or inserts the header, all in one transaction. Deleting removes field rows before the
' header. The lookup button and previous-layout navigation both end by putting a code into
' mskcdFormatacao.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrImportacaoMvFaltas
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Its Text is stored as dsFormatoData, with single quotes doubled.
    ''' </summary>
    Public WithEvents cboFormatoDataO As SUControls.ISUComboBox

    Public WithEvents chkAno4Digitos As SUControls.ISUCheckBox

    ''' <summary>
    ''' Cleared and disabled on every change of cboTipoFormatacao, and re-enabled only for list
    ''' index 0. It is saved through TrataNulo(..., "S").
    ''' </summary>
    Public WithEvents txtSeparadorCampo As SUControls.ISUMask

    Public WithEvents cboTabela As SUControls.ISUComboBox

    ''' <summary>
    ''' Its ListIndex, not its text, is what is written to tpFormatacao.
    ''' </summary>
    Public WithEvents cboTipoFormatacao As SUControls.ISUComboBox

    ''' <summary>
    ''' Saved as inConsideraCabecalho. It is forced to 0 and disabled when cboTipoFormatacao is at
    ''' index 1.
    ''' </summary>
    Public WithEvents chkNmCamposPrimeiraLinha As SUControls.ISUCheckBox

    Public WithEvents chkConsideraZero As SUControls.ISUCheckBox

    Public WithEvents picPrincipal As SUControls.ISUSSTab

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    ''' <summary>
    ''' Key of the layout. Every statement passes its text through Val, so "0012" and "12x" both
    ''' become 12. Save and delete refuse an empty value.
    ''' </summary>
    Public WithEvents mskcdFormatacao As SUControls.ISUMask

    Public WithEvents txtdsFormatacao As SUControls.ISUMask

    Public WithEvents txtNMArquivoIntegracao As SUControls.ISUMask

    Public WithEvents txtinDelimitadorData As SUControls.ISUMask

    ''' <summary>
    ''' Dialog whose FileName is copied into txtNMArquivoIntegracao after Seleciona_Arquivo
    ''' succeeds.
    ''' </summary>
    Public WithEvents cmd As SUControls.SUCommonDialog

    ''' <summary>
    ''' Disabled while a navigation query runs, so repeated clicks cannot stack.
    ''' </summary>
    Public WithEvents cmdFormatacaoAnterior As SUControls.ISUCommandButton

    ''' <summary>
    ''' Returns 0 for Nothing or empty input. Otherwise the "0.00" text from Format6 is converted to
    ''' Double by the assignment to the function name, and text that cannot be parsed as a number
    ''' raises a conversion error.
    ''' </summary>
    Private Function FormataValor(ByVal valor As String) As Double
        '/**********Valores******/

        Dim ValNumero As String

        ValNumero = "0"

        If Not String.IsNullOrEmpty(valor) Then
            ValNumero = Format6(valor, "0.00", 0, 0)
        End If

        FormataValor = ValNumero
    End Function

    ''' <summary>
    ''' Builds LocArrayVerbas as a lookup indexed by cdVerba, where each existing code n gives
    ''' LocArrayVerbas(n) = n and unused slots keep their default. For example, codes 7 and 3 give
    ''' ReDim to 7, fill slots 3 and 7, and leave 0–2 and 4–6 untouched.
    ''' </summary>
    Private Sub CarregaLocArrayVerba()

        ' Reset first, so an empty table or a failed query leaves only index 0.
        ReDim LocArrayVerbas(0)

        glbSQL = "Select * from Verba order by cdVerba Desc"

        ' The body runs when supCreateRecordset returns True, because Not True is False, and False
        ' compares equal to 0.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                              glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then
                ' The descending sort puts the highest cdVerba first, so sizing the array from the
                ' first row fits every later code.
                ReDim LocArrayVerbas(glbSnapShot("cdVerba").Value)
            End If
            While Not glbSnapShot.EOF
                LocArrayVerbas(glbSnapShot("cdVerba").Value) = glbSnapShot("cdVerba").Value
                glbSnapShot.MoveNext()
            End While
            glbSnapShot.Close()
        End If

    End Sub

    Public Sub cboTabela_Leave()

        Try
            If Not supValidaCampo(cboTabela) Then
                Exit Sub
            End If
            supCampoPreenchido(cboTabela)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Any type change discards the previous separator, so a separator typed for index 0 does not
    ''' survive a switch to another type.
    ''' </summary>
    Public Sub cboTipoFormatacao_Change()
        Try

            txtSeparadorCampo.Clear()
            txtSeparadorCampo.Enabled = False
            If cboTipoFormatacao.ListIndex = 0 Then
                txtSeparadorCampo.Enabled = True
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Repeats the Change logic, so selection by mouse and by keyboard leave the separator in the
    ''' same state.
    ''' </summary>
    Public Sub cboTipoFormatacao_Click()
        Try

            txtSeparadorCampo.Clear()
            txtSeparadorCampo.Enabled = False
            If cboTipoFormatacao.ListIndex = 0 Then
                txtSeparadorCampo.Enabled = True
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' The header checkbox is re-enabled on each leave and then disabled again for index 1. This
    ''' guarantees index 1 is saved with inConsideraCabecalho = 0.
    ''' </summary>
    Public Sub cboTipoFormatacao_Leave()
        Try
            If Not supValidaCampo(cboTipoFormatacao) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(cboTipoFormatacao) Then
                Exit Sub
            End If

            chkNmCamposPrimeiraLinha.Enabled = True
            If cboTipoFormatacao.ListIndex = 1 Then
                chkNmCamposPrimeiraLinha.Enabled = False
                chkNmCamposPrimeiraLinha.Value = 0
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Enter (key code 13) flips the value between 1 and 0. Shift is ignored.
    ''' </summary>
    Public Sub chkAno4Digitos_KeyDown(ByRef KeyCode As Short,
                                      ByRef Shift As Short)
        Try
            If KeyCode = 13 Then
                chkAno4Digitos.Value = If(chkAno4Digitos.Value = 1, 0, 1)
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub chkAno4Digitos_Leave()
        Try
            supValidaCampo(chkAno4Digitos)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub chkConsideraZero_Leave()
        Try
            supValidaCampo(chkConsideraZero)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Same Enter toggle as chkAno4Digitos, giving keyboard users a way to flip the checkbox.
    ''' </summary>
    Public Sub chkNmCamposPrimeiraLinha_KeyDown(ByRef KeyCode As Short,
                                                ByRef Shift As Short)
        Try
            If KeyCode = 13 Then
                chkNmCamposPrimeiraLinha.Value = If(chkNmCamposPrimeiraLinha.Value = 1, 0, 1)
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub chkNmCamposPrimeiraLinha_Leave()
        Try
            supValidaCampo(chkNmCamposPrimeiraLinha)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Selects the first tab only while locPrimeiraVez is True. Nothing here resets that flag.
    ''' </summary>
    Public Sub Form_Activate()
        Try

            If locPrimeiraVez = True Then
                TrocaTab(picPrincipal, 0)
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Order matters: required code, then description, then path length, then permission, then the
    ''' transaction. Inside it, field rows are deleted and rebuilt before the header is checked. Any
    ''' failed statement is rolled back before jumping to the handler.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim strSQL As String

        On Error GoTo TrataErro

        If Trim(mskcdFormatacao.Text) = "" Then
            supSMsgBox("Falta informar o Código da Formatação", 48)
            supVoltaCampo(mskcdFormatacao)
            Exit Sub
        End If

        If Trim(txtdsFormatacao.Text) = "" Then
            supSMsgBox("Falta informar a descrição da Formatação", 48)
            supVoltaCampo(txtdsFormatacao)
            Exit Sub
        End If

        ' Unlike the checks above, this one does not send focus back to the field. A 51-character
        ' path is rejected.
        If Len6(txtNMArquivoIntegracao.Text) > 50 Then
            supSMsgBox("Caminho e Nome do Arquivo deverá ser inferior a 50 caracteres!", 48)
            Exit Sub
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            Exit Sub
        End If

        'Grava dados
        supBeginTrans()

        'Exclui Itens
        strSQL = "DELETE FROM ImportacaoOrigemCampoMvtoFalta "
        ' Removes every existing mapping, so the loop below fully replaces it. Rows dropped from
        ' TabTabelaDBArquivo therefore disappear from the table.
        strSQL = strSQL & " Where cdFormatacao = " & Val(mskcdFormatacao.Text)
        strSQL = strSQL & " and CdTabela = 1"

        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa,
                              glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            supRollback()
            GoTo TrataErro
        End If

        ' Starts at index 1, so index 0 of TabTabelaDBArquivo is never written. If its upper bound
        ' is 0, the layout ends up with no field rows.
        For i = 1 To UBound6(TabTabelaDBArquivo, 1)

            strSQL = "Insert into ImportacaoOrigemCampoMvtoFalta "
            ' dsConteudoInformado is listed only when non-empty, so the column list always matches
            ' the optional value added below.
            strSQL = strSQL & "(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna, " &
                    "nrLargura,tpCampo,nrCampoIntegracao,dsConteudo " &
            If(Not TabTabelaDBArquivo(i).dsConteudoInformado = "", ", dsConteudoInformado", "") & ")"
            strSQL = strSQL & " values ("
            strSQL = strSQL & Val(mskcdFormatacao.Text)               'cdFormatacao - NOT NULL,
            strSQL = strSQL & ",1"               'cdTabela - NOT NULL,
            strSQL = strSQL & "," & TabTabelaDBArquivo(i).cdCampo                 'cdCampo",
            strSQL = strSQL & ",'" & TabTabelaDBArquivo(i).nmCampo & "'"   'nmCampo",
            strSQL = strSQL & ",'" & TabTabelaDBArquivo(i).nmCampoTraduzido & "'"   'dsCampo",
            strSQL = strSQL & "," & Val(TabTabelaDBArquivo(i).inPosicaoInicial)  'nrColuna",
            strSQL = strSQL & "," & Val(TabTabelaDBArquivo(i).inQtdadeBytes)  'nrLargura",
            strSQL = strSQL & "," & TabTabelaDBArquivo(i).tpCampo                'tpCampo",
            strSQL = strSQL & "," & TabTabelaDBArquivo(i).nrCampoIntegracao
            ' dsConteudo is always stored as a single space.
            strSQL = strSQL & "," & "' '"
            If Not TabTabelaDBArquivo(i).dsConteudoInformado = "" Then
                ' Trimmed, with single quotes doubled, so a value such as O'Brien is stored
                ' intact.
                strSQL = strSQL & ",'" & Replace(Trim(TabTabelaDBArquivo(i).dsConteudoInformado), "'", "''") & "'"
            End If
            strSQL = strSQL & ")"

            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                supRollback()
                GoTo TrataErro
            End If

        Next i

        ' Whether a header already exists decides between the UPDATE and INSERT below. glbSnapShot
        ' stays open until the final write has succeeded.
        strSQL = "Select * FROM ImportacaoOrigemMvtoFalta"
        strSQL = strSQL & " Where cdFormatacao = " & Val(mskcdFormatacao.Text)
        strSQL = strSQL & " and CdTabela = 1"

        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa,
                              glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            supRollback()
            GoTo TrataErro
        End If

        If Not glbSnapShot.EOF Then
            strSQL = "UPDATE ImportacaoOrigemMvtoFalta SET "
            strSQL = strSQL & "dsFormatacao ='" & Replace(txtdsFormatacao.Text, "'", "''") & "', "
            strSQL = strSQL & "nmArquivo ='" & Replace(txtNMArquivoIntegracao.Text, "'", "''") & "', "
            ' The numeric ListIndex and checkbox values (0 or 1) are concatenated unquoted.
            strSQL = strSQL & "tpFormatacao =" & cboTipoFormatacao.ListIndex & ", "
            strSQL = strSQL & "dsSeparadorCampo ='" & TrataNulo(txtSeparadorCampo.Text, "S") & "', "
            strSQL = strSQL & "inConsideraCabecalho =" & chkNmCamposPrimeiraLinha.Value & ", "
            strSQL = strSQL & "dsFormatoData ='" & Replace(cboFormatoDataO.Text, "'", "''") & "', "
            strSQL = strSQL & "inAnoQuatroDigitos =" & chkAno4Digitos.Value & ", "
            strSQL = strSQL & "dsDelimitadorData='" & TrataNulo(txtinDelimitadorData.Text, "S") & "'"

            strSQL = strSQL & " Where cdFormatacao = " & Val(mskcdFormatacao.Text)
            strSQL = strSQL & " and CdTabela = 1"

        Else
            strSQL = "INSERT INTO ImportacaoOrigemMvtoFalta "
            strSQL = strSQL & "(cdFormatacao, cdTabela, dsFormatacao, nmArquivo, tpFormatacao, "
            strSQL = strSQL & "dsSeparadorCampo, inConsideraCabecalho, dsFormatoData, inAnoQuatroDigitos, "
            strSQL = strSQL & "dsDelimitadorData) VALUES ("
            strSQL = strSQL & Val(mskcdFormatacao.Text) & ", "
            strSQL = strSQL & 1 & ", "
            strSQL = strSQL & "'" & Replace(txtdsFormatacao.Text, "'", "''") & "', "
            strSQL = strSQL & "'" & Replace(txtNMArquivoIntegracao.Text, "'", "''") & "', "
            strSQL = strSQL & cboTipoFormatacao.ListIndex & ", "
            strSQL = strSQL & "'" & TrataNulo(txtSeparadorCampo.Text, "S") & "', "
            strSQL = strSQL & chkNmCamposPrimeiraLinha.Value & ", "
            strSQL = strSQL & "'" & Replace(cboFormatoDataO.Text, "'", "''") & "', "
            strSQL = strSQL & chkAno4Digitos.Value & ", "
            strSQL = strSQL & "'" & TrataNulo(txtinDelimitadorData.Text, "S") & "')"
        End If

        ' Runs whichever statement the branch above built. The same rollback-then-handler path
        ' applies to it.
        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            supRollback()
            GoTo TrataErro
        End If

        glbSnapShot.Close()

        supCommitTrans()

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        supLimpaForm(MyBase.Form)
        Exit Sub

' A supVerificaErro result of 1 retries the failing statement with Resume. A result of 2 clears
' the form and restores the pointer. Any other result simply leaves the method.
TrataErro:

        Select Case supVerificaErro(Err)
            Case 1 'NAO ENCONTRADO - PROXIMO
                Resume
            Case 2 'ERRO
                supLimpaForm(MyBase.Form)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select

    End Sub

    Public Sub txtinDelimitadorData_Leave()
        Try
            supValidaCampo(txtinDelimitadorData)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' A cancelled or failed selection clears the path. In both cases focus returns to the field.
    ''' </summary>
    Public Sub txtNMArquivoIntegracao_ButtonClick()
        Try

            If Not Seleciona_Arquivo(2048, "TXT", "*.TXT", "Nome do Arquivo de Integração", 1, "Arquivo de Integração (*.TXT)", 1) Then
                txtNMArquivoIntegracao.Clear()
            Else
                txtNMArquivoIntegracao.Text = cmd.FileName
            End If
            supVoltaCampo(txtNMArquivoIntegracao)


        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Dispatches button-bar actions by name, and unknown names are ignored. Errors here are shown
    ''' directly as a message box with icon 16 rather than going through supTrataErro.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        Try
            Select Case parEvento

                Case "Campos"

                    GradeCampos()


                Case "Importa"

                    subExecutaImportacao()

            End Select

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub

    ''' <summary>
    ''' Fills the globals that supConsultaTabela reads, limiting the lookup to cdTabela = 1 and
    ''' returning CdFormatacao. A selection ends in glbItemSelect.
    ''' </summary>
    Public Sub mskcdFormatacao_ButtonClick()
        ' Botão da moldura código formatação
        Try
            glbTituloConsulta = "Movimento Faltas"

            glbNomeTabela = "ImportacaoOrigemMvtoFalta"

            glbNomeColunas = "[Código] [Descrição]"

            glbCampo = "[CdFormatacao] [DsFormatacao]"
            glbRetorno = "CdFormatacao"

            glbSQL = "Select * from ImportacaoOrigemMvtoFalta where cdTabela = 1"

            glbNomeDatabase = ""

            glbConnect = glbDatabaseEmpresaODBC.Connect

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskcdFormatacao.Text = CStr(glbItemSelect)
                supVoltaCampo(mskcdFormatacao)
                ' After a selection, a TAB keystroke moves focus past the code field as if the
                ' user had tabbed out.
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskcdFormatacao)
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Asks first with flags 36 (Yes/No with question icon), and a reply of 7 (No) aborts. Field
    ''' rows are deleted before the header, inside one transaction.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Dim strSQL As String

        On Error GoTo TrataErro

        If supFMsgBox("confirma a exclusão? ", 36, 0) = 7 Then
            Exit Sub
        End If

        If Trim(mskcdFormatacao.Text) = "" Then
            supSMsgBox("Falta informar o Código da Formatação", 48)
            supVoltaCampo(mskcdFormatacao)
            Exit Sub
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
            Exit Sub
        End If

        supBeginTrans()

        'Exclui Itens
        strSQL = "DELETE FROM ImportacaoOrigemCampoMvtoFalta "
        ' Same key as the save, so exactly the field rows the save would rebuild are removed.
        strSQL = strSQL & " Where cdFormatacao = " & Val(mskcdFormatacao.Text)
        strSQL = strSQL & " and CdTabela = 1"

        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            supRollback()
            GoTo TrataErro
        End If

        strSQL = "Delete * FROM ImportacaoOrigemMvtoFalta "
        strSQL = strSQL & " Where cdFormatacao = " & Val(mskcdFormatacao.Text)
        strSQL = strSQL & " and CdTabela = 1"

        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            supRollback()
            GoTo TrataErro
        End If

        supCommitTrans()

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        supLimpaForm(MyBase.Form)
        Exit Sub

' Same recovery rules as in the save: 1 retries, 2 clears the form.
TrataErro:

        Select Case supVerificaErro(Err)
            Case 1 'NAO ENCONTRADO - PROXIMO
                Resume
            Case 2 'ERRO
                supLimpaForm(MyBase.Form)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select

    End Sub

    ''' <summary>
    ''' Lists only codes below the current one, in descending order, so the first row is the nearest
    ''' lower code. For example, with codes 2, 5 and 9 and the field at 9, the rows are 5 then 2.
    ''' MovePrevious hits BOF, MoveFirst returns to 5, and 5 is loaded.
    ''' </summary>
    Public Sub cmdFormatacaoAnterior_Click()
        Try
            cmdFormatacaoAnterior.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' An empty field gives Val("") = 0, so only codes below 0 match.
            If Not supCreateRecordset("SELECT * from ImportacaoOrigemMvtoFalta WHERE cdTabela = 1 and CdFormatacao < " & Val(mskcdFormatacao.Text) & " order by CdFormatacao Desc", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpWork2) Then
                supSMsgBox("Tabela Vazia", 48)
                supVoltaCampo(mskcdFormatacao)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If snpWork2.EOF Then
                supSMsgBox("Tabela Vazia", 48)
                cmdFormatacaoAnterior.Enabled = True
                supVoltaCampo(mskcdFormatacao)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If


            ' Both branches end on the first row: MovePrevious from the first row reaches BOF, and
            ' the next line moves back to it.
            If mskcdFormatacao.Text = "" Then
                snpWork2.MoveFirst()
            Else
                snpWork2.MovePrevious()
            End If

            If snpWork2.BOF Then snpWork2.MoveFirst()

            mskcdFormatacao.Text = snpWork2("cdFormatacao").Value

            ' Called only after the new code is in mskcdFormatacao, so it works with the chosen
            ' layout.
            Y = LeituraFormatacao()

            cmdFormatacaoAnterior.Enabled = True
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

End Class
