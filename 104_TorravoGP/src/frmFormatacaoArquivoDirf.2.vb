' Keeps DIRF file formatting records in the company database: it adds missing field definitions
' and their links to report type 6, looks up a formatting by code, copies the loaded formatting
' under a new code, opens the detail tab and deletes a formatting together with its file layout
' rows. Every statement is built in the global glbSQL and run through supCreateRecordset.
' Snapshots land in glbSnapShot when no recordset argument is passed, or in the form-level
' snpWork, snpWork1 or snpFormatacao when one is. Copying does not write data itself; it puts the
' new code in the field and calls the button bar's save handler.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class frmFormatacaoArquivoDirf
  Inherits frmBase

  ''' <summary>
  ''' Runs the same check-then-insert pattern three times, one per field description. If the
  ''' description is absent, the new cdCampo is max(cdCampo)+1 and it is linked to report type 6. A
  ''' final block links a fixed list of existing field codes to type 6.
  ''' </summary>
  Public Sub AtualizaTabelas()

    glbSQL = "Select * from CampoBaseDadosDirf where dsCampo ='Número ContaCorrente(Numérico)'"

    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSSDB_OPEN_SNAPSHOT, glbPlataforma, snpWork) Then
      ' Any failure jumps to the label at the end, so every later block and every pending Close is
      ' skipped.
      GoTo ERROR_Renamed
    End If

    ' EOF means no field with this description exists yet, so it is created here.
    If snpWork.EOF Then
      glbSQL = "Select max(cdCampo) as MaiorCodigo from CampoBaseDadosDirf"

      ' No recordset argument is passed, so the MAX result is read from glbSnapShot.
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSSDB_OPEN_SNAPSHOT, glbPlataforma) Then
        GoTo ERROR_Renamed
      End If

      glbSQL = " INSERT INTO CampoBaseDadosDirf (cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"

      ' The clone keeps MaiorCodigo readable for both inserts below after glbSnapShot is closed.
      snpWork1 = glbSnapShot.Clone
      glbSnapShot.Close()

      ' The new code is computed from the cloned maximum; for example, a maximum of 130 gives
      ' cdCampo 131.
      glbSQL = glbSQL & " values (" & snpWork1("MaiorCodigo").Value + 1 & ",'Número ContaCorrente(Numérico)','GP','Funcionario','NrContaCorrente','N',12.00,0.00,0.00,' ',' ','N',0.00,0.00)"

      ' This insert's result is not checked, so the link insert below runs even if it failed.
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSSDB_EXECUTE, glbPlataforma) Then
      End If

      glbSQL = "insert into TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
      ' Uses the same maximum plus one as the insert above, so the link row (6,131) in the example
      ' points at the new field.
      glbSQL = glbSQL & " values (6," & snpWork1("MaiorCodigo").Value + 1 & ")"

      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSSDB_EXECUTE, glbPlataforma) Then
        GoTo ERROR_Renamed
      End If

      snpWork1.Close()
    End If

    snpWork.Close()

    ' Second block, same pattern, for the matrícula number field.
    glbSQL = "Select * from CampoBaseDadosDirf where dsCampo ='Código Matrícula(Número)'"

    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSSDB_OPEN_SNAPSHOT, glbPlataforma, snpWork) Then
      GoTo ERROR_Renamed
    End If

    If snpWork.EOF Then
      glbSQL = "Select max(cdCampo) as MaiorCodigo from CampoBaseDadosDirf"

      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSSDB_OPEN_SNAPSHOT, glbPlataforma) Then
        GoTo ERROR_Renamed
      End If

      glbSQL = " INSERT INTO CampoBaseDadosDirf (cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"

      snpWork1 = glbSnapShot.Clone
      glbSnapShot.Close()

      glbSQL = glbSQL & " values (" & snpWork1("MaiorCodigo").Value + 1 & ",'Código Matrícula(Número)','GP','Funcionario','cdMatricula','N',6.00,0.00,0.00,' ',' ','N',0.00,0.00)"

      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSSDB_EXECUTE, glbPlataforma) Then
      End If

      glbSQL = "insert into TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
      glbSQL = glbSQL & " values (6," & snpWork1("MaiorCodigo").Value + 1 & ")"

      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSSDB_EXECUTE, glbPlataforma) Then
        GoTo ERROR_Renamed
      End If

      snpWork1.Close()
    End If

    snpWork.Close()

    ' Third block; it points at the same column cdMatricula with size 6 as the previous one and
    ' differs only in its description.
    glbSQL = "Select * from CampoBaseDadosDirf where dsCampo ='Código Matrícula(Dígito)'"

    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSSDB_OPEN_SNAPSHOT, glbPlataforma, snpWork) Then
      GoTo ERROR_Renamed
    End If

    If snpWork.EOF Then
      glbSQL = "Select max(cdCampo) as MaiorCodigo from CampoBaseDadosDirf"

      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSSDB_OPEN_SNAPSHOT, glbPlataforma) Then
        GoTo ERROR_Renamed
      End If

      glbSQL = " INSERT INTO CampoBaseDadosDirf (cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"

      snpWork1 = glbSnapShot.Clone
      glbSnapShot.Close()

      glbSQL = glbSQL & " values (" & snpWork1("MaiorCodigo").Value + 1 & ",'Código Matrícula(Dígito)','GP','Funcionario','cdMatricula','N',6.00,0.00,0.00,' ',' ','N',0.00,0.00)"

      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSSDB_EXECUTE, glbPlataforma) Then
      End If

      glbSQL = "insert into TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
      glbSQL = glbSQL & " values (6," & snpWork1("MaiorCodigo").Value + 1 & ")"

      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSSDB_EXECUTE, glbPlataforma) Then
        GoTo ERROR_Renamed
      End If

      snpWork1.Close()

    End If

    snpWork.Close()

    ' A link between type 6 and field 13 is used as the marker. If it is missing, the whole list
    ' below is inserted.
    glbSQL = "select * from TipoRelatorioXCampo"
    glbSQL = glbSQL & " where cdTipoRelatorio = 6 "
    glbSQL = glbSQL & " and cdCampo = 13"

    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSSDB_OPEN_SNAPSHOT, glbPlataforma) Then
      ' Unlike the other failures, this one leaves the sub directly rather than through the label.
      Exit Sub
    End If

    ' Ten links are inserted in order: 53, 8, 13, 122, 121, 123, 124, 118, 127, 120. Because 13 is
    ' third, a failure after it leaves the marker in place, and later runs will not add the
    ' remaining links.
    If glbSnapShot.EOF Then
      glbSQL = "insert into TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
      glbSQL = glbSQL & " values (6,53)"

      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSSDB_EXECUTE, glbPlataforma) Then
        GoTo ERROR_Renamed
      End If

      glbSQL = "insert into TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
      glbSQL = glbSQL & " values (6,8)"

      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSSDB_EXECUTE, glbPlataforma) Then
        GoTo ERROR_Renamed
      End If

      glbSQL = "insert into TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
      glbSQL = glbSQL & " values (6,13)"

      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSSDB_EXECUTE, glbPlataforma) Then
        GoTo ERROR_Renamed
      End If

      glbSQL = "insert into TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
      glbSQL = glbSQL & " values (6,122)"

      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSSDB_EXECUTE, glbPlataforma) Then
        GoTo ERROR_Renamed
      End If

      glbSQL = "insert into TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
      glbSQL = glbSQL & " values (6,121)"

      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSSDB_EXECUTE, glbPlataforma) Then
        GoTo ERROR_Renamed
      End If

      glbSQL = "insert into TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
      glbSQL = glbSQL & " values (6,123)"

      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSSDB_EXECUTE, glbPlataforma) Then
        GoTo ERROR_Renamed
      End If

      glbSQL = "insert into TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
      glbSQL = glbSQL & " values (6,124)"

      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSSDB_EXECUTE, glbPlataforma) Then
        GoTo ERROR_Renamed
      End If

      glbSQL = "insert into TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
      glbSQL = glbSQL & " values (6,118)"

      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSSDB_EXECUTE, glbPlataforma) Then
        GoTo ERROR_Renamed
      End If

      glbSQL = "insert into TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
      glbSQL = glbSQL & " values (6,127)"

      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSSDB_EXECUTE, glbPlataforma) Then
        GoTo ERROR_Renamed
      End If

      glbSQL = "insert into TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
      glbSQL = glbSQL & " values (6,120)"

      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSSDB_EXECUTE, glbPlataforma) Then
        GoTo ERROR_Renamed
      End If

    End If
    ' The error label below is also reached on the normal path; it only ends the sub.
    glbSnapShot.Close()
ERROR_Renamed:
  End Sub
  ''' <summary>
  ''' Only the "Copia" event is acted on; any other event name is ignored. Errors are shown as a
  ''' translated message with style 16.
  ''' </summary>
  Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

    Try
      Select Case parEvento
        Case "Copia"
          cmdCopia_Click()
      End Select

    Catch ex As Exception
      supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Try

  End Sub
  ''' <summary>
  ''' Fills the globals that supConsultaTabela reads (title, table, columns, return field, query).
  ''' The list is restricted to the current glbTipoFormatacao and shows the highest codes first.
  ''' </summary>
  Private Sub mskCdFormatacao_ButtonClick() Handles mskCdFormatacao.ButtonClick

    Try

      DoEvents6()
      glbTituloConsulta = "Formatação de Arquivos DIRF"
      glbNomeTabela = "FormatacaoDirf"
      glbCampo = "@cdFormatacao DsFormatacao"
      glbNomeColunas = "[Código] [Descrição]"
      glbRetorno = "cdFormatacao"

      glbSQL = "select * from FormatacaoDirf"
      glbSQL = glbSQL & " where cdTipoFormatacao = " & CStr(glbTipoFormatacao)
      glbSQL = glbSQL & " order by cdFormatacao DESC"

      ' Platform 1 passes the database name and other platforms pass the ODBC connect string; the
      ' unused one is cleared.
      If glbPlataforma = 1 Then
        glbConnect = ""
        glbNomeDatabase = glbDataBaseEmpresa.Name
      Else
        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect
      End If

      supConsultaTabela("", Nothing)

      supVoltaCampo(mskCdFormatacao)

      ' An empty glbItemSelect means nothing was chosen and the field keeps its value. Otherwise
      ' the code is copied in, glbItemSelect is reset so a later lookup cannot reuse it, and a TAB
      ' moves focus on from the field.
      If glbItemSelect <> "" Then
        mskCdFormatacao.Text = glbItemSelect
        glbItemSelect = VB6VariantMethods.Null6
        SendKeys("{TAB}", False)
      End If

    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' All five fields must be filled before the new code is asked for. An empty or non-numeric reply
  ''' ends silently, and the copy goes ahead only when the confirmation returns 6.
  ''' </summary>
  Private Sub cmdCopia_Click()
    Dim Resposta As String = ""

    Try
      ' Testa o preechimento do campo
      If Not supCampoPreenchido(mskCdFormatacao) Then Exit Sub
      If Not supCampoPreenchido(txtdsFormatacao) Then Exit Sub
      If Not supCampoPreenchido(txtNrTamanhoRegistro) Then Exit Sub
      If Not supCampoPreenchido(txtdsArquivo) Then Exit Sub
      If Not supCampoPreenchido(txtNrRegistrosDetalhe) Then Exit Sub
      ' Pede o código de cópia
      Resposta = InputBox6("Informe o novo código .", "Cópia de Formatação", "", -1, -1)

      If Resposta <> "" Then
        If IsNumeric6(Resposta) Then
          ' Confirma a cópia
          If supFMsgBox("Confirma a cópia da Formatação?", 36, 0) = 6 Then
            glbSQL = "SELECT * FROM FormatacaoDirf "
            ' CShort rounds decimals (for example, 12.6 becomes 13) and raises an error above
            ' 32767, which the Catch below reports.
            glbSQL = glbSQL & " WHERE cdFormatacao = " & CStr(CShort(Resposta))
            glbSQL = glbSQL & " AND   cdTipoFormatacao = " & CStr(glbTipoFormatacao)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSSDB_OPEN_SNAPSHOT, glbPlataforma, snpFormatacao) Then Exit Sub

            ' An existing code under the same formatting type blocks the copy and clears the form.
            ' Otherwise the save handler writes the current screen data under the new code.
            If snpFormatacao.RecordCount > 0 Then
              snpFormatacao.Close()
              supSMsgBox("Código já cadastrado.", 48)
              sbbButtonBar_Limpa()
            Else
              snpFormatacao.Close()
              mskCdFormatacao.Text = Resposta
              sbbButtonBar_Grava()
            End If
          End If
        End If
      End If
    Catch ex As Exception
      supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Try
  End Sub
  Private Sub cmdDetalhe_Click() Handles cmdDetalhe.Click
    Try
      ' Switches to tab 1 only when it is visible; otherwise the click does nothing.
      If picTabs.TabVisible(1) Then
        TrocaTab(picTabs, 1)
      End If

    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub
  ''' <summary>
  ''' Confirmation and authorization are checked first. The header and layout rows are then deleted
  ''' in one transaction, and either failing DELETE rolls the whole transaction back. The log entry
  ''' is written before the commit.
  ''' </summary>
  Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
    If Not supConfirmaExclusao() Then Exit Sub

    ' Errors raised before this line, in the confirmation, are not sent to the handler below.
    On Error GoTo ERROR_Renamed

    If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub

    ' CLng normalizes the typed code, for example "0012" becomes "12". Non-numeric text raises an
    ' error that goes to the handler.
    Dim strCdFormatacao As String = CStr(CLng(mskCdFormatacao.Text))

    supBeginTrans()

    ' Deleta um item na tabela FormatacaoDirf
    glbSQL = "DELETE FROM FormatacaoDirf"
    glbSQL = glbSQL & " WHERE cdFormatacao = " & strCdFormatacao

    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSSDB_EXECUTE, glbPlataforma) Then
      supRollback()
    Else
      ' Deleta os itens na tabela FormatacaoArquivoDirf
      glbSQL = "DELETE FROM FormatacaoArquivoDirf"
      glbSQL = glbSQL & " WHERE cdFormatacao = " & strCdFormatacao

      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSSDB_EXECUTE, glbPlataforma) Then
        supRollback()
      Else
        supLogAtualizacao(sbbButtonBar.Menu, "EXC FormatacaoDirf" & "-" & "cdFormatacao:" & mskCdFormatacao.Text)

        supCommitTrans()
      End If
    End If

    ' The form is cleared after a commit or a rollback alike.
    supLimpaForm(Me)
    Exit Sub

ERROR_Renamed:
    ' A result of 1 retries the failing statement, 2 falls through to clear the form and reset the
    ' pointer, and any other value exits with the form unchanged.
    Select Case supVerificaErro(Err)
      Case 1
        Resume
      Case 2
      Case Else
        Exit Sub
    End Select
    supLimpaForm(Me)
    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
  End Sub


End Class
