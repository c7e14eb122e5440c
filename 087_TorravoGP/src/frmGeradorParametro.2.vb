' Saves, clears and looks up file-layout formats for this form. Save checks the required fields,
' the record width and funVerificaParametrosXML. Inside one transaction it then updates or inserts
' the Gerador header row, replaces its GeradorCampo rows with the positioned fields held in
' TabPosicaoCampo, adds a user permission and copies the format into report parameters before
' committing. Clear unloads the per-field labels, using TabPosicaoCampo to know which exist,
' before emptying that array. The lookup button passes its query through global variables to
' supConsultaTabela and reads the choice back from glbItemSelect.
Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic
Imports VBRUN = VBLibrary.VBRUN
Imports VBPRJ = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SUControls

Partial Public Class frmGeradorParametro
    Inherits frmBase

  ' Variaveis locais utilizadas na Manuten‡„o dos Registros

  'Lista com os novos paines para que a repeti‡Æo vire uma ilha atomica

  Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

    ' Errors jump to LOCAL_ERRO, where the result of supVerificaErro decides between retrying the
    ' failed statement and clearing the form.
    On Error GoTo LOCAL_ERRO
    Dim i As Short

    'Verifica se os Campos Enccessarios foram Preenchidos
    If Not supCampoPreenchido(Me.mskCdFormatacao) Then Exit Sub
    If Not supCampoPreenchido(Me.txtdsFormatacao) Then Exit Sub
    If Not supCampoPreenchido(Me.txtNrTamanhoRegistro) Then Exit Sub
    If Not supCampoPreenchido(Me.txtNrRegistrosDetalhe) Then Exit Sub
    ' The width limit depends on whether an output file name is filled in. With txtdsArquivo
    ' blank, a width of 300 is rejected (over 255); with a file name, 300 passes (limit 2000). The
    ' check reads LocnrTamanhoRegistro, not the text box.
    If Trim(txtdsArquivo.Text) = "" Then
      If LocnrTamanhoRegistro > 255 Then
        supSMsgBox("Registro pode ser no Máximo de 255 colunas!", vbExclamation)
        supVoltaCampo(txtNrTamanhoRegistro)
        Exit Sub
      End If
    Else
      If LocnrTamanhoRegistro > 2000 Then
        supSMsgBox("Registro pode ser no Máximo de 2000 colunas!", vbExclamation)
        supVoltaCampo(txtNrTamanhoRegistro)
        Exit Sub
      End If
    End If

    ' An empty result means the XML parameters are valid; any other text is the message shown, so
    ' the function is called twice.
    If funVerificaParametrosXML() <> "" Then
      supSMsgBox(funVerificaParametrosXML(), vbExclamation)
      Exit Sub
    End If

    'Verifica se o Registro Ja Existe
    Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
    ' Codes are concatenated unquoted, so mskCdFormatacao.Text and glbTipoFormatacao must hold
    ' numbers for the SQL to be valid.
    glbSQL = "SELECT * FROM Gerador "
    glbSQL = glbSQL & " WHERE cdFormatacao = " & mskCdFormatacao.Text
    glbSQL = glbSQL & " AND   cdTipoFormatacao = " & glbTipoFormatacao
    ' snpGerador stays open until LOCAL_FIM, and its EOF decides update versus insert. Both exits
    ' here happen before the transaction starts.
    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, snpGerador) = 0 Then Exit Sub
    If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub
    ' Only platform 1 restores the cursor here; on other platforms the hourglass stays until
    ' LOCAL_FIM.
    If glbPlataforma = 1 Then
      Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End If

    'Inicializa a Transacao
    supBeginTrans()

    ' i records the branch taken: -1 for update, 0 for insert, later turned into ALT or INC in the
    ' log entry.
    If Not snpGerador.EOF Then
      'Altera Registro Existente
      i = -1
      glbSQL = "UPDATE Gerador SET "
      ' Text values are single-quoted with inner quotes doubled, while DsArquivo is wrapped in
      ' double quotes via supDuplicaAspas; a blank file name is stored as one space.
      glbSQL = glbSQL & "DsFormatacao = '" & Replace(txtdsFormatacao.Text, "'", "''") & "', "
      glbSQL = glbSQL & "NrTamanhoRegistro = " & txtNrTamanhoRegistro.Text & ", "
      glbSQL = glbSQL & "DsArquivo = " & Chr(34) & _
               supDuplicaAspas(If(Trim(txtdsArquivo.Text) = "", " ", txtdsArquivo.Text)) & Chr(34) & ", "
      glbSQL = glbSQL & "NrRegistrosHeader = " & txtNrRegistrosHeader.Text & ", "
      glbSQL = glbSQL & "NrRegistrosDetalhe = " & txtNrRegistrosDetalhe.Text & ", "
      glbSQL = glbSQL & "NrRegistrosTrailer = " & txtNrRegistrosTrailer.Text & ", "
      ' An update resets nrLinhasPagina to 0, whereas a new record gets 60.
      glbSQL = glbSQL & "nrLinhasPagina = 0 "
      glbSQL = glbSQL & "WHERE cdFormatacao = " & mskCdFormatacao.Text
      glbSQL = glbSQL & " and cdTipoFormatacao = " & glbTipoFormatacao
    Else
      'Inclui Novo Registro
      i = 0

      glbSQL = "INSERT INTO Gerador ("
      glbSQL = glbSQL & "CdFormatacao, "
      glbSQL = glbSQL & "CdTipoFormatacao, "
      glbSQL = glbSQL & "DsFormatacao, "
      glbSQL = glbSQL & "NrTamanhoRegistro, "
      glbSQL = glbSQL & "nrLinhasPagina, "
      glbSQL = glbSQL & "DsArquivo, "
      glbSQL = glbSQL & "NrRegistrosHeader, "
      glbSQL = glbSQL & "NrRegistrosDetalhe, "
      glbSQL = glbSQL & "NrRegistrosTrailer) VALUES ("
      glbSQL = glbSQL & mskCdFormatacao.Text & ", "
      glbSQL = glbSQL & glbTipoFormatacao & ", "
      glbSQL = glbSQL & "'" & Replace(txtdsFormatacao.Text, "'", "''") & "', "
      glbSQL = glbSQL & txtNrTamanhoRegistro.Text & ", "
      glbSQL = glbSQL & "60, "
      glbSQL = glbSQL & Chr(34) & supDuplicaAspas(If(Trim(txtdsArquivo.Text) = "", " ", txtdsArquivo.Text)) & Chr(34) & ", "
      glbSQL = glbSQL & txtNrRegistrosHeader.Text & ", "
      glbSQL = glbSQL & txtNrRegistrosDetalhe.Text & ", "
      glbSQL = glbSQL & txtNrRegistrosTrailer.Text & ")"
    End If
    ' Each failing statement rolls back and jumps to LOCAL_FIM, which still closes snpGerador and
    ' clears the form.
    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) = 0 Then
      supRollback()
      GoTo LOCAL_FIM
    End If

    ' Old field rows are deleted according to locRegistroExiste, not snpGerador.EOF, and then
    ' rewritten from TabPosicaoCampo.
    If locRegistroExiste Then
      glbSQL = "DELETE FROM GeradorCampo "
      glbSQL = glbSQL & " WHERE cdFormatacao = " & mskCdFormatacao.Text
      glbSQL = glbSQL & " AND   cdTipoFormatacao = " & glbTipoFormatacao
      If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) = 0 Then
        supRollback()
        GoTo LOCAL_FIM
      End If
    End If

    Dim j As Integer
    j = 0
    ' Index 0 is never used. A field is written only if its column fits the record width, its
    ' cdCampo is positive and its line lies within the count for its record type.
    For j = 1 To UBound6(TabPosicaoCampo, 1)
      If Not TabPosicaoCampo(j).nrColuna > LocnrTamanhoRegistro Then
        If Not (TabPosicaoCampo(j).cdCampo <= 0) Then
          'Conversao do Numero da Linha para a Qtde de Linhas
          If TabPosicaoCampo(j).cdTipoRegistro = 1 And TabPosicaoCampo(j).nrLinha / AlturaDaLinha + 1 > Val(txtNrRegistrosHeader.Text) Then
          ElseIf TabPosicaoCampo(j).cdTipoRegistro = 2 And TabPosicaoCampo(j).nrLinha / AlturaDaLinha + 1 > Val(txtNrRegistrosDetalhe.Text) Then
          ElseIf TabPosicaoCampo(j).cdTipoRegistro = 3 And TabPosicaoCampo(j).nrLinha / AlturaDaLinha + 1 > Val(txtNrRegistrosTrailer.Text) Then
          Else
            glbSQL = "INSERT INTO GeradorCampo ("
            glbSQL = glbSQL & "CdFormatacao,"
            glbSQL = glbSQL & "CdTipoFormatacao,"
            glbSQL = glbSQL & "CdtipoRegistro,"
            glbSQL = glbSQL & "NrSequenciaTipoRegistro,"
            glbSQL = glbSQL & "NrSequencia,"
            glbSQL = glbSQL & "CdCampo,"
            glbSQL = glbSQL & "DsCampo,"
            glbSQL = glbSQL & "DsMascaraCampo,"
            glbSQL = glbSQL & "NrTamanhoCampo,"
            glbSQL = glbSQL & "NrDecimaisCampo,"
            glbSQL = glbSQL & "NrLinha,"
            glbSQL = glbSQL & "NrColuna,"
            glbSQL = glbSQL & "NrRepeticoes,"
            glbSQL = glbSQL & "inRepeteRegistro,"
            glbSQL = glbSQL & "NrCampoAcumulador,"
            glbSQL = glbSQL & "NrSeqCampoAcumulador,"
            glbSQL = glbSQL & "VlConteudo,"
            glbSQL = glbSQL & "TpCampo,"
            glbSQL = glbSQL & "inAlinhamento,"
            glbSQL = glbSQL & "cdVerba,"
            glbSQL = glbSQL & "nrClassificacao,"
            glbSQL = glbSQL & "tpClassificacao,"
            glbSQL = glbSQL & "dsFormula,"
            glbSQL = glbSQL & "nrTabelaVariavel,"
            glbSQL = glbSQL & "nrCampoFormula"
            glbSQL = glbSQL & ") VALUES ("
            glbSQL = glbSQL & mskCdFormatacao.Text & ", "
            glbSQL = glbSQL & glbTipoFormatacao & ", "
            glbSQL = glbSQL & TabPosicaoCampo(j).cdTipoRegistro & ", "
            ' NrSequenciaTipoRegistro comes from the pixel position divided by the line height.
            ' NrSequencia is the array index j, so skipped fields leave gaps in the sequence.
            glbSQL = glbSQL & ObterPixelFromLinha(TabPosicaoCampo(j).nrLinha) / AlturaDaLinha & ", "
            glbSQL = glbSQL & j & ", "
            glbSQL = glbSQL & TabPosicaoCampo(j).cdCampo & ", "
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(If(TabPosicaoCampo(j).dsCampo = "", " ", TabPosicaoCampo(j).dsCampo)) & Chr(34) & ", "
            glbSQL = glbSQL & "'" & Replace(If(TabPosicaoCampo(j).dsMascaraCampo = "", " ", TabPosicaoCampo(j).dsMascaraCampo), "'", "''") & "', "
            glbSQL = glbSQL & TabPosicaoCampo(j).nrTamanhoCampo & ", "
            glbSQL = glbSQL & TabPosicaoCampo(j).nrDecimaisCampo & ", "
            ' Line, column and vlConteudo pass through supConverteNumeroFormatoAmericano before
            ' being concatenated as numbers.
            glbSQL = glbSQL & supConverteNumeroFormatoAmericano(TabPosicaoCampo(j).nrLinha) & ", "
            glbSQL = glbSQL & supConverteNumeroFormatoAmericano(TabPosicaoCampo(j).nrColuna) & ", "
            ' Null values get defaults: repetitions and both accumulator fields 0,
            ' inRepeteRegistro "N" and vlConteudo a space. A blank alignment becomes "E".
            glbSQL = glbSQL & If(Not IsNull(TabPosicaoCampo(j).nrRepeticoes), TabPosicaoCampo(j).nrRepeticoes, 0) & ", "
            glbSQL = glbSQL & "'" & Replace(If(IsNull(TabPosicaoCampo(j).inRepeteRegistro), "N", TabPosicaoCampo(j).inRepeteRegistro), "'", "''") & "', "
            glbSQL = glbSQL & If(IsNull(TabPosicaoCampo(j).nrCampoAcumulador), 0, TabPosicaoCampo(j).nrCampoAcumulador) & ", "
            glbSQL = glbSQL & If(Not IsNull(TabPosicaoCampo(j).nrSeqCampoAcumulador), TabPosicaoCampo(j).nrSeqCampoAcumulador, 0) & ", "
            glbSQL = glbSQL & supConverteNumeroFormatoAmericano(If(IsNull(TabPosicaoCampo(j).vlConteudo), " ", CStr(TabPosicaoCampo(j).vlConteudo))) & ", "
            glbSQL = glbSQL & "'" & Replace(TabPosicaoCampo(j).tpCampo, "'", "''") & "', "
            glbSQL = glbSQL & "'" & Replace(If(Trim(TabPosicaoCampo(j).inAlinhamento) = "", "E", TabPosicaoCampo(j).inAlinhamento), "'", "''") & "',"

            glbSQL = glbSQL & TabPosicaoCampo(j).cdVerba & ","
            glbSQL = glbSQL & TabPosicaoCampo(j).nrClassificacao & ","
            glbSQL = glbSQL & TabPosicaoCampo(j).tpClassificacao & ","
            ' An empty formula is stored as the literal "& # " rather than blank.
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(If(TabPosicaoCampo(j).dsFormula = "", "& # ", TabPosicaoCampo(j).dsFormula)) & Chr(34) & ","
            glbSQL = glbSQL & TabPosicaoCampo(j).nrTabelaVariavel & ","
            glbSQL = glbSQL & TabPosicaoCampo(j).nrCampoFormula
            glbSQL = glbSQL & ")"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) = 0 Then
              supRollback()
              GoTo LOCAL_FIM
            End If
          End If
        End If
      End If
    Next

    ' Logged as INC when i is 0, ALT when it is -1, with the format code appended.
    supLogAtualizacao(sbbButtonBar.Menu, If(i = 0, "INC", "ALT") & " Gerador-cdFormatacao:" & mskCdFormatacao.Text)

    'Trecho criado para incluir permissao do usuario
    glbSQL = "INSERT INTO GeradorPermissaoUsuario ("
    glbSQL = glbSQL & "cdUsuario, "
    glbSQL = glbSQL & "cdFormatacao) "
    glbSQL = glbSQL & " VALUES ("
    glbSQL = glbSQL & glbCdUsuario & ", "
    glbSQL = glbSQL & mskCdFormatacao.Text
    glbSQL = glbSQL & ")"
    ' The permission insert passes dbFailOnError, but its result is ignored, so a failure here
    ' does not roll back the save.
    If supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) = 0 Then
    End If

    'Inclui nos Parametros Relatorios
    CopiaParametrosRelatorio(CShort(mskCdFormatacao.Text), Mid(txtdsFormatacao.Text, 1, 40))
    supCommitTrans()

' Reached after commit and after any rollback. It closes the lookup recordset, clears the form and
' resets locCopia.
LOCAL_FIM:

    snpGerador.Close()
    supLimpaForm(Me)
    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    locCopia = False

    Exit Sub

LOCAL_ERRO:

    locCopia = False

    ' Result 1 makes Resume re-run the statement that failed; 2 clears the form and resets the
    ' cursor; any other value just leaves the sub.
    Select Case supVerificaErro(Err)
      Case 1
        Resume
      Case 2
        supLimpaForm(Me)
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Select

  End Sub

  Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

    Try

      Dim I As Integer
      Dim maxPosicaoCampo As Integer = UBound6(TabPosicaoCampo, 1)

      ' This must run before the ReDim below, because TabPosicaoCampo says which label index
      ' exists in which of the three label arrays. Fields with repetitions also release their
      ' extra objects through DescarregaObjeto.
      For I = 1 To maxPosicaoCampo
        If Not (TabPosicaoCampo(I).cdCampo <= 0) Then
          If (TabPosicaoCampo(I).cdTipoRegistro = 1) Then
            lbldsCampoHeader.Unload(I)
          End If
          If (TabPosicaoCampo(I).cdTipoRegistro = 2) Then
            lbldsCampoDetalhe.Unload(I)
          End If
          If (TabPosicaoCampo(I).cdTipoRegistro = 3) Then
            lbldsCampoTrailer.Unload(I)
          End If
          If TabPosicaoCampo(I).nrRepeticoes <> 0 Then
            DescarregaObjeto(I, True, TabPosicaoCampo(I).cdTipoRegistro)
          End If
        End If
      Next

      ' Drops the list of repetition panels so a later load starts with a fresh one.
      ListaCamposRepeticao = Nothing

      ' After these ReDims only index 0 exists, so every loop from 1 to UBound runs zero times.
      ReDim TabBoletim(0)
      ReDim TabPosicaoCampo(0)

      mskCdFormatacao.Text = ""
      txtdsFormatacao.Text = ""
      txtNrTamanhoRegistro.Text = ""
      txtNrRegistrosHeader.Text = ""
      txtNrRegistrosDetalhe.Text = ""
      txtNrRegistrosTrailer.Text = ""
      txtdsArquivo.Text = ""

      ' Resets the width that Grava's limit checks and field filter compare against.
      LocnrTamanhoRegistro = 0

      ' Only the code field is usable. Save, delete and copy stay disabled until a format is
      ' loaded again.
      mskCdFormatacao.Enabled = True

      sbbButtonBar.ButtonEnabled("Grava") = False
      sbbButtonBar.ButtonEnabled("Exclui") = False
      sbbButtonBar.ButtonEnabled("Copia") = False

      lblnmCampoHeader.Visible = False
      lblnmCampoDetalhe.Visible = False
      lblnmCampoTrailer.Visible = False

      ' All vertical bars end up disabled; the horizontal bar stays enabled for detail and trailer
      ' but not for header.
      hsbHeader.Visible = True
      hsbHeader.Enabled = False
      vsbScrollHeader.Visible = True
      vsbScrollHeader.Enabled = False
      hsbDetalhe.Visible = True
      hsbDetalhe.Enabled = True
      vsbScrollDetalhe.Visible = True
      vsbScrollDetalhe.Enabled = False
      hsbTrailer.Visible = True
      hsbTrailer.Enabled = True
      vsbScrollTrailer.Visible = True
      vsbScrollTrailer.Enabled = False

      EscondeBarraDeCampos()

      picTabs.Enabled = False
      ' Returns the tab strip to its first tab while it is disabled.
      TrocaTab(picTabs, 0)

      Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

      sbbButtonBar.ButtonEnabled("Limpa") = False

      mskCdFormatacao.SetFocus()
      supVoltaCampo(mskCdFormatacao)

    Catch ex As Exception
      supTrataErro(VB.Err, Nothing)
    End Try

  End Sub

  Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

    Try

      ' Only "Copia" is handled; any other event name is ignored.
      Select Case parEvento
        Case "Copia"
          cmdCopia_Click()
        Case Else

      End Select

    Catch ex As Exception
      supTrataErro(VB.Err, Nothing)
    End Try

  End Sub

  Private Sub mskCdFormatacao_ButtonClick() Handles mskCdFormatacao.ButtonClick

    Try

      DoEvents6()
      ' Platform 1 passes the database name with an empty connect string; other platforms pass the
      ' ODBC connect string and an empty name.
      If glbPlataforma = 1 Then
        glbConnect = ""
        glbNomeDatabase = glbDataBaseEmpresa.Name
      Else
        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect
      End If
      glbTituloConsulta = "Código do Formato"
      glbNomeTabela = "Gerador"
      ' glbCampo and glbNomeColunas pair each displayed column with its heading; glbRetorno names
      ' the column whose value comes back.
      glbCampo = "[cdFormatacao]" & "[DsFormatacao]"
      glbNomeColunas = "[Código] [Descrição]"
      glbRetorno = "cdFormatacao"
      glbSQL = "select * from Gerador"
      glbSQL = glbSQL & " where cdTipoFormatacao = " & glbTipoFormatacao
      glbSQL = glbSQL & " order by cdFormatacao"
      supConsultaTabela("", Nothing)
      supVoltaCampo(mskCdFormatacao)

      ' The chosen code comes back in glbItemSelect, which is cleared after copying. Sending Tab
      ' moves focus on as if the user had pressed it.
      If glbItemSelect <> "" Then
        mskCdFormatacao.Text = glbItemSelect
        glbItemSelect = Null6
        SendKeys("{TAB}", False)
      End If

    Catch ex As Exception
      supTrataErro(VB.Err, Nothing)
    End Try

  End Sub

End Class
