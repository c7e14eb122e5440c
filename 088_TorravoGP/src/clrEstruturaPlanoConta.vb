' Maintains the user-defined fields of an integration type's account structure. Each field has
' three parts: a VariavelCampo row keyed by integration type and field number, an optional list of
' allowed codes in VariavelTabelaCampo, and a physical column named Campo<n> in the table
' Variavel<type>. The user first fixes the type, which mskcdtipointegracao_Leave then locks.
' Entering the field number runs msknrVariavelCampo_Leave, which opens snpVariavelCampo, fills the
' controls and loads the code list into the 1-based LocTabelaCampo array that the grid reads
' through its Fetch event. The type, size and decimals Leave handlers keep the numeric limits and
' the min/max masks consistent, and subProtegeCampos enables or disables controls per type. Grava
' writes the row and code list and adds or rebuilds the physical column in one transaction, Exclui
' checks references and drops the column, and Limpa resets the array, controls and open recordset.
Option Strict Off
Option Explicit On

Imports Torravo.GP.GPLIB.modGPLIB
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports Torravo.GP.modComum
Imports SULibrary.SUControlador
Imports Torravo.GP.GPLIB.modRotinas
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUGRID
Imports SULibrary.modSUPRINT

Public Class clrEstruturaPlanoConta
    Inherits SUControlador

    ''' <summary>
    ''' Passes the form to the SUControlador base, which exposes it as MyBase.Form for supLimpaForm
    ''' and the permission checks used below.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    Private Const DB_ATTACHEXCLUSIVE As Integer = 65536
    Private Const DB_ATTACHSAVEPWD As Integer = 131072
    Private Const DB_SYSTEMOBJECT As Integer = -2147483646
    Private Const DB_ATTACHEDTABLE As Integer = 1073741824
    Private Const DB_ATTACHEDODBC As Integer = 536870912

    ''' <summary>
    ''' Holds the VariavelCampo row opened by msknrVariavelCampo_Leave. Grava and Exclui read its
    ''' key columns for their WHERE clauses, so it stays open until sbbButtonBar_Limpa or
    ''' Form_Unload closes it.
    ''' </summary>
    Private snpVariavelCampo As DAORecordset
    ''' <summary>
    ''' Code list of the loaded field, read once into LocTabelaCampo by msknrVariavelCampo_Leave.
    ''' </summary>
    Private snpVariavelTabelaCampo As DAORecordset

    ''' <summary>
    ''' Set True in Form_Load so that Form_Paint does its first-time initialisation once, then set
    ''' back to 0 there.
    ''' </summary>
    Private locPrimeiraVez As Short
    ''' <summary>
    ''' When True, sbbButtonBar_Limpa also clears the integration type description label.
    ''' </summary>
    Private locLimpaTipoCadastro As Short
    Private locdsIdentificacaoCampo As String = ""
    Private locdsIdentificacaoCampoCP As String = ""
    ''' <summary>
    ''' Becomes -1 when the loaded row has idFixoVariavel V. It then locks the type combo in
    ''' subProtegeCampos and makes Exclui drop the physical column; sbbButtonBar_Limpa resets it to
    ''' 0.
    ''' </summary>
    Private locCampoVariavelExiste As Short
    Private LocInc As String = ""
    ''' <summary>
    ''' ALTER TABLE ... DROP COLUMN statement that Exclui builds before its transaction and runs
    ''' inside it only for variable fields.
    ''' </summary>
    Private locEXC As String = ""
    ''' <summary>
    ''' Physical table and column names derived from the type and field number; for example, type 3
    ''' and field 7 give Variavel3 and Campo7.
    ''' </summary>
    Private locnmTabela As String = ""
    Private locnmCampo As String = ""
    ''' <summary>
    ''' Values captured when the type, size and decimals controls get focus. Each Leave handler
    ''' compares against them so the min/max defaults are rebuilt only on a real change, keeping
    ''' limits the user typed otherwise.
    ''' </summary>
    Private locTamanhoAnterior As Object
    Private locDecimaisAnterior As Object
    Private locTipoAnterior As Object
    Private locnmTabelaFixa As String = ""
    ''' <summary>
    ''' Short flag, True (-1) when the entered field number already exists, which makes Grava issue
    ''' UPDATE instead of INSERT.
    ''' </summary>
    Private locRegistroExiste As Short

    ''' <summary>
    ''' Allowed codes for the field, indexed from 1. Element 0 is never filled and UBound equals the
    ''' grid's row count, so grid row n maps to element n.
    ''' </summary>
    Private LocTabelaCampo() As typTabelaCampo
    ''' <summary>
    ''' Loop counter shared by Grava and excluilinha.
    ''' </summary>
    Private locIndice As Short
    Private locSQL As String = ""
    ''' <summary>
    ''' Size read from the stored row, or 0 for a new field. Grava compares it with the typed size
    ''' to decide whether the physical column must be rebuilt.
    ''' </summary>
    Private LocvlTamanhoCampo As Short

    Public WithEvents cbotpCampo As SUControls.ISUComboBox
    Public WithEvents mskvlTamanhoCampo As SUControls.ISUMask
    Public WithEvents cbovlDecimaisCampo As SUControls.ISUComboBox
    Public WithEvents mskvlMinimo As SUControls.ISUMask
    Public WithEvents mskvlMaximo As SUControls.ISUMask
    Public WithEvents chkidConsistencia As SUControls.ISUCheckBox
    Public WithEvents tgrCampoDeBoletim As SUControls.ISUGrid
    Public WithEvents chkidObrigatorio As SUControls.ISUCheckBox
    Public WithEvents mskcdtipointegracao As SUControls.ISUMask
    Public WithEvents msknrVariavelCampo As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents txtdsLabelTela As SUControls.ISUMask
    Public WithEvents msknrSequenciaBoletim As SUControls.ISUMask
    Public WithEvents txtdsLabelRelatorio As SUControls.ISUMask
    Public WithEvents txtdsMsgRodape As SUControls.ISUMask
    Public WithEvents lbldsTipoIntegracao As SUControls.ISULabel
    Public WithEvents lblTipodeCampo As SUControls.ISULabel

    ''' <summary>
    ''' Remembers the type text so cbotpCampo_Leave can tell whether the user changed it.
    ''' </summary>
    Public Sub cbotpCampo_Enter()

        Try
            locTipoAnterior = cbotpCampo.Text

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Validates a numeric type against the current size and decimals and resets the min/max limits
    ''' when the type changed. Every successful exit ends in subProtegeCampos for the selected type.
    ''' </summary>
    Public Sub cbotpCampo_Leave()
      Try

          If Not supValidaCampo(cbotpCampo) Then
              Exit Sub
          End If

          If Not supCampoPreenchido(cbotpCampo) Then
              Exit Sub
          End If

          ' ListIndex 2 is Numérico, because Form_Load adds the items in the order Alfanumérico,
          ' Data, Numérico.
          If cbotpCampo.ListIndex = 2 And mskvlTamanhoCampo.Text <> "" Then
              ' Numeric columns are capped at 15 characters, the same width as the default
              ' 15-character min/max masks.
              If Val(mskvlTamanhoCampo.Text) > 15 Then
                  supSMsgBox("Para campo numérico o tamanho máximo permitido é 15.", vbExclamation)
                  supVoltaCampo(mskvlTamanhoCampo)
                  subProtegeCampos(cbotpCampo.ListIndex)
                  Exit Sub
              End If
              ' With decimals, the size must leave room for the decimals, the separator and at
              ' least one integer digit. Size 3 with 2 decimals fails (3 <= 3); size 4 passes and
              ' allows 9,99.
              If CShort(cbovlDecimaisCampo.Text) > 0 Then
                  If CShort(mskvlTamanhoCampo.Text) <= CShort(cbovlDecimaisCampo.Text) + 1 Then
                      supSMsgBox("Tamanho do campo deve ser maior que o número de decimais + 1 (referente a vírgula).", vbExclamation)
                      supVoltaCampo(mskvlTamanhoCampo)
                      subProtegeCampos(cbotpCampo.ListIndex)
                      Exit Sub
                  End If
              End If
              ' Limits are regenerated only on a real type change. With size 10 and 2 decimals,
              ' Tag becomes N 7,2, both masks become ten & characters, the minimum 0 and the
              ' maximum 9999999,99. With 0 decimals and size 8, the Tag is cleared and the maximum
              ' is 99999999.
              If (cbotpCampo.Text <> locTipoAnterior) Then
                  If CShort(cbovlDecimaisCampo.Text) > 0 Then
                      mskvlMinimo.Tag = "N " & mskvlTamanhoCampo.Text - (CShort(cbovlDecimaisCampo.Text) + 1) & "," & CShort(cbovlDecimaisCampo.Text)
                      mskvlMinimo.Mask = String6(mskvlTamanhoCampo.Text, "&")
                      mskvlMinimo.Text = "0"
                      mskvlMaximo.Tag = "N " & mskvlTamanhoCampo.Text - (CShort(cbovlDecimaisCampo.Text) + 1) & "," & CShort(cbovlDecimaisCampo.Text)
                      mskvlMaximo.Mask = String6(mskvlTamanhoCampo.Text, "&")
                      mskvlMaximo.Text = String6(mskvlTamanhoCampo.Text - (1 + CShort(cbovlDecimaisCampo.Text)), "9") & "," & String6(CShort(cbovlDecimaisCampo.Text), "9")
                  Else
                      mskvlMinimo.Tag = ""
                      mskvlMinimo.Mask = String6(mskvlTamanhoCampo.Text, "&")
                      mskvlMinimo.Text = "0"
                      mskvlMaximo.Tag = ""
                      mskvlMaximo.Mask = String6(mskvlTamanhoCampo.Text, "&")
                      mskvlMaximo.Text = String6(mskvlTamanhoCampo.Text, "9")
                  End If
              End If
          End If

          ' Runs on every successful exit, not only on change, so the enabled state and the
          ' Alfanumérico/Data defaults always follow the selected type.
          subProtegeCampos(cbotpCampo.ListIndex)

      Catch ex As Exception

          supTrataErro(Err)

      End Try

    End Sub


    Public Sub cbovlDecimaisCampo_Enter()
     Try

         ' Captured for the change test in cbovlDecimaisCampo_Leave.
         locDecimaisAnterior = cbovlDecimaisCampo.Text

     Catch ex As Exception

         supTrataErro(Err)

     End Try

    End Sub

    ''' <summary>
    ''' Applies the same size-versus-decimals rule as the type and size handlers, but returns focus
    ''' to the decimals combo instead of the size field.
    ''' </summary>
    Public Sub cbovlDecimaisCampo_Leave()
      Try

          If Not supValidaCampo(cbovlDecimaisCampo) Then
              Exit Sub
          End If

          If CShort(cbovlDecimaisCampo.Text) > 0 Then
              If CShort(mskvlTamanhoCampo.Text) <= CShort(cbovlDecimaisCampo.Text) + 1 Then
                  supSMsgBox("Tamanho do campo deve ser maior que o número de decimais + 1 (referente a vírgula).", vbExclamation)
                  supVoltaCampo(cbovlDecimaisCampo)
                  Exit Sub
              End If
          End If

          ' Only a changed decimal count rebuilds the limits. For example, size 6 going from 0 to
          ' 1 decimal gives Tag N 4,1 and maximum 9999,9. This handler does not look at the
          ' selected type before doing so.
          If (cbovlDecimaisCampo.Text <> locDecimaisAnterior) Then
              If CShort(cbovlDecimaisCampo.Text) > 0 Then
                  mskvlMinimo.Tag = "N " & mskvlTamanhoCampo.Text - (CShort(cbovlDecimaisCampo.Text) + 1) & "," & CShort(cbovlDecimaisCampo.Text)
                  mskvlMinimo.Mask = String6(mskvlTamanhoCampo.Text, "&")
                  mskvlMinimo.Text = "0"
                  mskvlMaximo.Tag = "N " & mskvlTamanhoCampo.Text - (CShort(cbovlDecimaisCampo.Text) + 1) & "," & CShort(cbovlDecimaisCampo.Text)
                  mskvlMaximo.Mask = String6(mskvlTamanhoCampo.Text, "&")
                  mskvlMaximo.Text = String6(mskvlTamanhoCampo.Text - (1 + CShort(cbovlDecimaisCampo.Text)), "9") & "," & String6(CShort(cbovlDecimaisCampo.Text), "9")
              Else
                  mskvlMinimo.Tag = ""
                  mskvlMinimo.Mask = String6(mskvlTamanhoCampo.Text, "&")
                  mskvlMinimo.Text = "0"
                  mskvlMaximo.Tag = ""
                  mskvlMaximo.Mask = String6(mskvlTamanhoCampo.Text, "&")
                  mskvlMaximo.Text = String6(mskvlTamanhoCampo.Text, "9")
              End If
          End If

      Catch ex As Exception

          supTrataErro(Err)

      End Try

    End Sub

    Public Sub chkidConsistencia_Click()
     Try

         ' Checkbox value 1 enables the code grid and 0 disables it, tying editing of the code
         ' list to consistency checking.
         tgrCampoDeBoletim.Enabled = chkidConsistencia.Value

     Catch ex As Exception

         supTrataErro(Err)

     End Try

    End Sub

    Public Sub chkidConsistencia_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
     Try

         ' Enter (key code 13) toggles the box between 0 and 1.
         If KeyCode = 13 Then
             chkidConsistencia.Value = If(chkidConsistencia.Value = 1, 0, 1)
         End If

     Catch ex As Exception

         supTrataErro(Err)

     End Try

    End Sub

    Public Sub chkidConsistencia_Leave()
      Try

          If Not supValidaCampo(chkidConsistencia) Then
              Exit Sub
          End If

          ' Only enables the grid; when the box is unchecked, the grid state is left as
          ' chkidConsistencia_Click set it.
          If chkidConsistencia.Value = 1 Then
              tgrCampoDeBoletim.Enabled = True
          End If

      Catch ex As Exception

          supTrataErro(Err)

      End Try

    End Sub

    Public Sub chkidObrigatorio_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try

            ' Enter (key code 13) toggles the box between 0 and 1, as for chkidConsistencia.
            If KeyCode = 13 Then
                chkidObrigatorio.Value = If(chkidObrigatorio.Value = 1, 0, 1)
            End If

        Catch ex As Exception

            supTrataErro(Err)

        End Try

    End Sub

    Public Sub chkidObrigatorio_Leave()
        Try

            If Not supValidaCampo(chkidObrigatorio) Then
                Exit Sub
            End If

        Catch ex As Exception

            supTrataErro(Err)

        End Try

    End Sub

    ''' <summary>
    ''' Opens the shared lookup dialog. The glb variables describe the connection, table, displayed
    ''' columns, returned column and query; supConsultaTabela shows the dialog, and the chosen code
    ''' comes back in glbItemSelect.
    ''' </summary>
    Public Sub mskcdtipointegracao_ButtonClick()
      Try

          DoEvents6()

          glbParametro = mskcdtipointegracao.Text

          ' Access databases are addressed by name and other platforms by the ODBC connect string;
          ' only one of the two is filled.
          If glbPlataforma = TP_PLATAFORMA.tpAccess Then
              glbConnect = ""
              glbNomeDatabase = glbDataBaseEmpresa.Name
          Else
              glbNomeDatabase = ""
              glbConnect = glbDatabaseEmpresaODBC.Connect
          End If

          glbTituloConsulta = "Tipo de Integração"
          glbNomeTabela = "TipoIntgracao"
          glbCampo = "[CdTipoIntegracao] [dsTipoIntegracao]"
          glbNomeColunas = "[Código] [Descrição]"
          glbRetorno = "CdTipoIntegracao"
          glbSQL = "Select * from TipoIntegracao "
          ' Only integration types with code below 100 are offered, ordered by description.
          glbSQL = glbSQL & " where cdTipoIntegracao < 100"
          glbSQL = glbSQL & " order by dsTipoIntegracao"

          supConsultaTabela()

          ' A selection is copied into the field and glbItemSelect is cleared so a later lookup
          ' does not see it. TAB then moves focus on so the field's Leave handler looks up the
          ' value.
          If glbItemSelect <> "" Then
              mskcdtipointegracao.Text = glbItemSelect
              glbItemSelect = Null6
              SendKeys("{TAB}")
          End If

      Catch ex As Exception

          supTrataErro(Err)

      End Try

    End Sub

    ''' <summary>
    ''' Same lookup mechanism as for the type, listing the fields already defined for the current
    ''' integration type.
    ''' </summary>
    Public Sub msknrVariavelCampo_ButtonClick()
      Try

          DoEvents6()

          glbParametro = mskcdtipointegracao.Text

          If glbPlataforma = TP_PLATAFORMA.tpAccess Then
              glbConnect = ""
              glbNomeDatabase = glbDataBaseEmpresa.Name
          Else
              glbNomeDatabase = ""
              glbConnect = glbDatabaseEmpresaODBC.Connect
          End If

          glbTituloConsulta = "Estrutura do Plano de Contas"
          glbNomeTabela = "variavelCampo"
          glbCampo = "[NrVariavelCampo] [DsLabelTela]"
          glbNomeColunas = "[Código] [Descrição]"
          glbRetorno = "NrVariavelCampo"
          glbSQL = "Select * from VariavelCampo where"
          glbSQL = glbSQL & " cdVariavelTipo = " & Val(mskcdtipointegracao.Text)

          supConsultaTabela()

          ' Focus is put back on the field number before the result is applied, so the TAB below
          ' leaves from this field and triggers its Leave handler.
          supVoltaCampo(msknrVariavelCampo)

          If glbItemSelect <> "" Then
              msknrVariavelCampo.Text = glbItemSelect
              glbItemSelect = Null6
              SendKeys("{TAB}")
          End If

      Catch ex As Exception

          supTrataErro(Err)

      End Try

    End Sub

    ''' <summary>
    ''' Deletes the loaded field. It refuses when the field is used in file formatting or as
    ''' nrNivelCCusto of an integration type. Otherwise it removes the code list and classification
    ''' rows, then, after the permission check, deletes the VariavelCampo row and drops the physical
    ''' column in one transaction.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
      Dim locSQL As String = ""
      Dim snpWork As DAORecordset

      Try
          If supConfirmaExclusao() Then

              ' Any FormatacaoArquivoIntegracao row with this type and field number blocks the
              ' deletion.
              If Not supCreateRecordset("Select  * from FormatacaoArquivoIntegracao " & _
                              " where cdTipoFormatacao = " & Val(mskcdtipointegracao.Text) & " and " & _
                              "cdCampo =" & Val(msknrVariavelCampo.Text), _
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, scSnapshot, glbPlataforma, snpWork) Then Exit Sub

              If Not snpWork.EOF Then
                  supSMsgBox("Este Campo está sendo Utilizado na Formatação de Arquivos", vbExclamation)
                  snpWork.Close()
                  Exit Sub
              End If

              snpWork.Close()

              ' Second reference check, on TipoIntegracao.nrNivelCCusto; it matches on the field
              ' number only, not on the type.
              If Not supCreateRecordset("Select * from TipoIntegracao" & _
                              " where nrNivelCCusto =" & Val(msknrVariavelCampo.Text), _
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, scSnapshot, glbPlataforma, snpWork) Then Exit Sub

              If Not snpWork.EOF Then
                  supSMsgBox("Este Campo está sendo Utilizado no Tipo de Integração(CCusto)", vbExclamation)
                  snpWork.Close()
                  Exit Sub
              End If

              snpWork.Close()

              ' Same naming as Grava, e.g. Variavel3 and Campo7, so the dropped column is the one
              ' Grava created.
              locnmTabela = "Variavel" & Val(mskcdtipointegracao.Text)
              locnmCampo = "Campo" & Val(msknrVariavelCampo.Text)

              locEXC = "ALTER TABLE "
              locEXC = locEXC & locnmTabela
              locEXC = locEXC & " DROP COLUMN "
              locEXC = locEXC & locnmCampo

              ' Dependent rows go first: the code list of this field, then its
              ' TipoClassificacaoContabilCampo entries, which are matched through
              ' nrCampoObrigatorio.
              locSQL = "DELETE From VariavelTabelaCampo WHERE "
              locSQL = locSQL & "VariavelTabelaCampo.cdVariavelTipo = " & Val(mskcdtipointegracao.Text)
              locSQL = locSQL & " and VariavelTabelaCampo.nrVariavelCampo = " & Val(msknrVariavelCampo.Text)

              If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, scDBExecute, glbPlataforma) Then Exit Sub

              locSQL = "Delete * from TipoClassificacaoContabilCampo" & _
                              " where cdTipoIntegracao = " & Val(mskcdtipointegracao.Text) & " and " & _
                              "nrCampoObrigatorio =" & Val(msknrVariavelCampo.Text)

              If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, scDBExecute, glbPlataforma) Then Exit Sub

              If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

              Try

                  ' The main row delete and the column drop share one transaction; any exception
                  ' rolls it back and is rethrown to the outer handler, which reports it.
                  supBeginTrans()

                  locSQL = "DELETE FROM VariavelCampo WHERE "
                  locSQL = locSQL & "cdVariavelTipo = " & Val(mskcdtipointegracao.Text)
                  ' The field number comes from snpVariavelCampo, the row opened when the field
                  ' was loaded, rather than from the text box.
                  locSQL = locSQL & " AND nrVariavelCampo = " & snpVariavelCampo("nrVariavelCampo").Value

                  If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, scDBExecute, glbPlataforma) Then Exit Sub

                  ' Only fields flagged as variable own a physical column, so only they have it
                  ' dropped.
                  If locCampoVariavelExiste = -1 Then
                      If Not supCreateRecordset(locEXC, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, scDBExecute, glbPlataforma) Then Exit Sub
                  End If

                  ' On Access the table definitions are refreshed so later schema reads see the
                  ' dropped column.
                  If glbPlataforma = TP_PLATAFORMA.tpAccess Then glbDataBaseEmpresa.TableDefs.Refresh()

                  ' Log entry EXC with the type and field number as typed on screen.
                  supLogAtualizacao(sbbButtonBar.Menu, "EXC VARIAVELCAMPO" & "-cdVariavelTipo:" & mskcdtipointegracao.Text & ";nrVariavelCampo:" & msknrVariavelCampo.Text)

                  supCommitTrans()

              Catch ex As Exception
                  supRollback()
                  Throw
              End Try

              supLimpaForm(MyBase.Form)

          End If

          ' Also reached when the confirmation is declined, so the form is cleared either way.
          supLimpaForm(MyBase.Form)

      Catch ex As Exception

          supTrataErro(Err)

      Finally
          ' Restores the normal pointer whatever the outcome.
          Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

      End Try

    End Sub

    ''' <summary>
    ''' Saves the field. It validates the entries, then in one transaction writes VariavelCampo
    ''' (UPDATE when locRegistroExiste, INSERT otherwise), replaces the code list, and creates or
    ''' rebuilds the column Campo&lt;n&gt; in Variavel&lt;type&gt;. Nothing happens unless the
    ''' screen label, type and size are filled.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
      Dim locOldEOF As Short
      Dim locSQL As String = ""
      Dim locTipoCampo As String = ""
      Dim locCampoTabelaExiste As Short

      If supCampoPreenchido(txtdsLabelTela) Then
          If supCampoPreenchido(cbotpCampo) Then
              If supCampoPreenchido(mskvlTamanhoCampo) Then
                  ' With consistency on, the first grid row must hold a code. LocTabelaCampo(1)
                  ' exists after msknrVariavelCampo_Leave because an empty list is given one blank
                  ' row.
                  If chkidConsistencia.Value = 1 Then
                      If LocTabelaCampo(1).cdTabelaCampo = "" Then
                          supSMsgBox("Falta Informar Conteúdo para Consistência do Campo!", vbExclamation)
                          supVoltaCampo(tgrCampoDeBoletim)
                          Exit Sub
                      End If
                  End If

                  ' Compared as numbers. The min/max Leave handlers replace non-numeric text with
                  ' 0 before this point.
                  If CDbl(mskvlMinimo.Text) > CDbl(mskvlMaximo.Text) Then
                      supSMsgBox("Valor mínimo deve ser menor ou igual ao máximo!", vbExclamation)
                      supVoltaCampo(mskvlMinimo)
                      Exit Sub
                  End If

                  ' Extra checks for Numérico only: size against decimals, then integer and
                  ' decimal digits of both limits against the size.
                  If cbotpCampo.ListIndex = 2 Then
                      If CShort(cbovlDecimaisCampo.Text) > 0 Then
                          If CShort(mskvlTamanhoCampo.Text) <= CShort(cbovlDecimaisCampo.Text) + 1 Then
                              supSMsgBox("Tamanho do campo deve ser maior que o número de decimais + 1 (referente a vírgula)!", vbExclamation)
                              supVoltaCampo(mskvlTamanhoCampo)
                              Exit Sub
                          End If
                      End If

                      ' The integer part must fit the size minus the decimals and the separator.
                      ' Size 10 with 2 decimals allows 7 digits, so a value whose integer part is
                      ' 12345678 (8 digits) is rejected and cleared. With 0 decimals no separator
                      ' is counted and all 10 positions are available.
                      If Len6(Int(mskvlMinimo.Text)) > CShort(mskvlTamanhoCampo.Text) - (CShort(cbovlDecimaisCampo.Text) + If(cbovlDecimaisCampo.Text = "0", 0, 1)) Then
                          supSMsgBox("Valor mínimo permitido maior que o tamanho do campo.", vbExclamation)
                          mskvlMinimo.Text = ""
                          supVoltaCampo(mskvlMinimo)
                          Exit Sub
                      End If
                      If Len6(Int(mskvlMaximo.Text)) > CShort(mskvlTamanhoCampo.Text) - (CShort(cbovlDecimaisCampo.Text) + If(cbovlDecimaisCampo.Text = "0", 0, 1)) Then
                          supSMsgBox("Valor máximo permitido maior que o tamanho do campo!", vbExclamation)
                          mskvlMaximo.Text = ""
                          supVoltaCampo(mskvlMaximo)
                          Exit Sub
                      End If

                      ' Decimal places are the text length minus the integer digits minus the
                      ' separator. For 12,345 that is 6 - (2 + 1) = 3, which is rejected when 2
                      ' decimals are allowed. A value without decimals gives -1 and always passes.
                      If Len6(mskvlMinimo.Text) - (Len6(Int(mskvlMinimo.Text)) + 1) > CShort(cbovlDecimaisCampo.Text) Then
                          supSMsgBox("Valor mínimo permitido possui casas decimais além do limite!", vbExclamation)
                          mskvlMinimo.Text = ""
                          supVoltaCampo(mskvlMinimo)
                          Exit Sub
                      End If

                      If Len6(mskvlMaximo.Text) - (Len6(Int(mskvlMaximo.Text)) + 1) > CShort(cbovlDecimaisCampo.Text) Then
                          supSMsgBox("Valor máximo permitido possui casas decimais além do limite!", vbExclamation)
                          mskvlMaximo.Text = ""
                          supVoltaCampo(mskvlMaximo)
                          Exit Sub
                      End If

                  End If

                  '======================================================
                  'CRIA OS CAMPOS NA VARIÁVEL
                  '======================================================

                  locnmTabela = "Variavel" & Val(mskcdtipointegracao.Text)
                  ' Physical names: type 3 and field 7 give table Variavel3 and column Campo7, and
                  ' the same pair is stored as dsIdentificacaoCampo and dsIdentificacaoCampoCP.
                  locnmCampo = "Campo" & Val(msknrVariavelCampo.Text)

                  ' Looked up before the transaction. The result is a Short that is True (-1) when
                  ' the column already exists and 0 otherwise, including when the lookup fails.
                  locCampoTabelaExiste = ProcuraCampoTabela(locnmTabela, locnmCampo)

                  Try

                      ' Permission is checked before the transaction is opened.
                      If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

                      Try

                          supBeginTrans()

                          ' Existing row: every column is rewritten from the screen, with the key
                          ' taken from snpVariavelCampo.
                          If locRegistroExiste Then

                              ' locOldEOF remembers the branch for the log: -1 logs ALT and 0 logs
                              ' INC.
                              locOldEOF = True

                              locSQL = "UPDATE VariavelCampo SET "
                              locSQL = locSQL & "nrSequencia = " & Val(msknrSequenciaBoletim.Text)
                              ' Fields saved here are always variable ones: idFixoVariavel V,
                              ' nmTabela Variavel, cdCampoFixo 0, idLog N, nrCampoAmarrado 0 and
                              ' nrFicha 0.
                              locSQL = locSQL & ", idFixoVariavel = """ & supDuplicaAspas("V") & """"
                              locSQL = locSQL & ", dsIdentificacaoCampo = """ & supDuplicaAspas(locnmTabela & "." & locnmCampo) & """"
                              locSQL = locSQL & ", dsIdentificacaoCampoCP = """ & supDuplicaAspas(locnmTabela & "." & locnmCampo) & """"
                              locSQL = locSQL & ", nmTabela = """ & supDuplicaAspas("Variavel") & """"
                              locSQL = locSQL & ", cdCampoFixo = 0"
                              ' Empty texts are stored as a single space rather than an empty
                              ' string.
                              locSQL = locSQL & ", dsLabelTela = """ & supDuplicaAspas(If(txtdsLabelTela.Text = "", " ", txtdsLabelTela.Text)) & """"
                              locSQL = locSQL & ", dsLabelRelatorio = """ & supDuplicaAspas(If(txtdsLabelRelatorio.Text = "", " ", txtdsLabelRelatorio.Text)) & """"
                              ' The type letter comes from the combo position: 0 gives A, 1 gives
                              ' D, 2 gives N, and no selection gives a space.
                              ' msknrVariavelCampo_Leave maps these letters back to positions.
                              If cbotpCampo.ListIndex = -1 Then
                                  locSQL = locSQL & ", tpCampo = """ & supDuplicaAspas(" ") & """"
                              ElseIf cbotpCampo.ListIndex = 0 Then
                                  locSQL = locSQL & ", tpCampo = """ & supDuplicaAspas("A") & """"
                              ElseIf cbotpCampo.ListIndex = 1 Then
                                  locSQL = locSQL & ", tpCampo = """ & supDuplicaAspas("D") & """"
                              ElseIf cbotpCampo.ListIndex = 2 Then
                                  locSQL = locSQL & ", tpCampo = """ & supDuplicaAspas("N") & """"
                              End If
                              locSQL = locSQL & ", vlTamanhoCampo = " & Val(mskvlTamanhoCampo.Text)
                              ' Decimals come from ItemData, which equals the digit shown (0-4);
                              ' no selection stores 0.
                              If cbovlDecimaisCampo.ListIndex > -1 Then
                                  locSQL = locSQL & ", vlDecimaisCampo = " & cbovlDecimaisCampo.ItemData(cbovlDecimaisCampo.ListIndex)
                              Else
                                  locSQL = locSQL & ", vlDecimaisCampo = " & 0
                              End If

                              ' Checkbox values become S/N flags, and any non-zero value counts as
                              ' S.
                              locSQL = locSQL & ", idObrigatorio = """ & supDuplicaAspas(If(chkidObrigatorio.Value, "S", "N")) & """"
                              locSQL = locSQL & ", idConsistencia = """ & supDuplicaAspas(If(chkidConsistencia.Value, "S", "N")) & """"
                              locSQL = locSQL & ", idLog = """ & supDuplicaAspas("N") & """"
                              locSQL = locSQL & ", nrCampoAmarrado = 0"
                              ' Blank limits become 0, and the value goes through
                              ' supConverteNumeroFormatoAmericano before being placed in the SQL
                              ' as a numeric literal.
                              locSQL = locSQL & ", vlMinimo = " & supConverteNumeroFormatoAmericano(If(mskvlMinimo.Text = "", 0, mskvlMinimo.Text))
                              locSQL = locSQL & ", vlMaximo = " & supConverteNumeroFormatoAmericano(If(mskvlMaximo.Text = "", 0, mskvlMaximo.Text))
                              locSQL = locSQL & ", nrFicha = " & 0
                              locSQL = locSQL & ", dsMsgRodape = """ & supDuplicaAspas(If(txtdsMsgRodape.Text = "", " ", txtdsMsgRodape.Text)) & """"
                              locSQL = locSQL & " WHERE "
                              locSQL = locSQL & "cdVariavelTipo = " & snpVariavelCampo("cdVariavelTipo").Value
                              locSQL = locSQL & " AND nrVariavelCampo = " & snpVariavelCampo("nrVariavelCampo").Value

                          Else
                              ' New row: the same values as the UPDATE, with the key taken from
                              ' the text boxes. The column list and the VALUES part must stay in
                              ' the same order.
                              locOldEOF = False
                              locSQL = "INSERT INTO VariavelCampo ("

                              locSQL = locSQL & "cdVariavelTipo, "
                              locSQL = locSQL & "nrVariavelCampo, "
                              locSQL = locSQL & "nrSequencia, "
                              locSQL = locSQL & "idFixoVariavel, "
                              locSQL = locSQL & "dsIdentificacaoCampo, "
                              locSQL = locSQL & "dsIdentificacaoCampoCP, "
                              locSQL = locSQL & "nmTabela, "
                              locSQL = locSQL & "cdCampoFixo, "
                              locSQL = locSQL & "dsLabelTela, "
                              locSQL = locSQL & "dsLabelRelatorio, "
                              locSQL = locSQL & "tpCampo, "
                              locSQL = locSQL & "vlTamanhoCampo, "
                              locSQL = locSQL & "vlDecimaisCampo, "
                              locSQL = locSQL & "idObrigatorio, "
                              locSQL = locSQL & "idConsistencia, "
                              locSQL = locSQL & "idLog, "
                              locSQL = locSQL & "nrCampoAmarrado, "
                              locSQL = locSQL & "vlMinimo, "
                              locSQL = locSQL & "vlMaximo, "
                              locSQL = locSQL & "nrFicha, "
                              locSQL = locSQL & "dsMsgRodape) "

                              locSQL = locSQL & "VALUES ("

                              locSQL = locSQL & Val(mskcdtipointegracao.Text)
                              locSQL = locSQL & ", " & Val(msknrVariavelCampo.Text)
                              locSQL = locSQL & ", " & Val(msknrSequenciaBoletim.Text)
                              locSQL = locSQL & ", """ & supDuplicaAspas("V") & """"
                              locSQL = locSQL & ", """ & supDuplicaAspas(locnmTabela & "." & locnmCampo) & """"
                              locSQL = locSQL & ", """ & supDuplicaAspas(locnmTabela & "." & locnmCampo) & """"
                              locSQL = locSQL & ", """ & supDuplicaAspas("Variavel") & """"
                              locSQL = locSQL & ", 0"
                              locSQL = locSQL & ", """ & supDuplicaAspas(If(txtdsLabelTela.Text = "", " ", txtdsLabelTela.Text)) & """"
                              locSQL = locSQL & ", """ & supDuplicaAspas(If(txtdsLabelRelatorio.Text = "", " ", txtdsLabelRelatorio.Text)) & """"
                              If cbotpCampo.ListIndex = -1 Then
                                  locSQL = locSQL & ", """ & supDuplicaAspas(" ") & """"
                              ElseIf cbotpCampo.ListIndex = 0 Then
                                  locSQL = locSQL & ", """ & supDuplicaAspas("A") & """"
                              ElseIf cbotpCampo.ListIndex = 1 Then
                                  locSQL = locSQL & ", """ & supDuplicaAspas("D") & """"
                              ElseIf cbotpCampo.ListIndex = 2 Then
                                  locSQL = locSQL & ", """ & supDuplicaAspas("N") & """"
                              End If
                              locSQL = locSQL & ", " & Val(mskvlTamanhoCampo.Text)
                              If cbovlDecimaisCampo.ListIndex > -1 Then
                                  locSQL = locSQL & ", " & cbovlDecimaisCampo.ItemData(cbovlDecimaisCampo.ListIndex)
                              Else
                                  locSQL = locSQL & ", " & 0
                              End If
                              locSQL = locSQL & ", """ & supDuplicaAspas(If(chkidObrigatorio.Value, "S", "N")) & """"
                              locSQL = locSQL & ", """ & supDuplicaAspas(If(chkidConsistencia.Value, "S", "N")) & """"
                              locSQL = locSQL & ", """ & supDuplicaAspas("N") & """"
                              locSQL = locSQL & ", 0"
                              locSQL = locSQL & ", " & supConverteNumeroFormatoAmericano(If(mskvlMinimo.Text = "", 0, mskvlMinimo.Text))
                              locSQL = locSQL & ", " & supConverteNumeroFormatoAmericano(If(mskvlMaximo.Text = "", 0, mskvlMaximo.Text))
                              locSQL = locSQL & ", " & 0
                              locSQL = locSQL & ", """ & supDuplicaAspas(If(txtdsMsgRodape.Text = "", " ", txtdsMsgRodape.Text)) & """"
                              locSQL = locSQL & ")"

                          End If

                          If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, scDBExecute, glbPlataforma) Then Exit Sub

                          ' The code list is replaced wholesale. Every row for the key is deleted,
                          ' then each array element with a non-empty code is inserted, so removed
                          ' or reordered grid rows need no tracking.
                          locSQL = "DELETE from VariavelTabelaCampo where cdVariavelTipo = "
                          locSQL = locSQL & Val(mskcdtipointegracao.Text)
                          locSQL = locSQL & " and nrVariavelCampo = " & Val(msknrVariavelCampo.Text)

                          If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, scDBExecute, glbPlataforma) Then Exit Sub

                          For locIndice = 1 To UBound6(LocTabelaCampo)
                              If LocTabelaCampo(locIndice).cdTabelaCampo <> "" Then

                                  locSQL = "INSERT INTO VariavelTabelaCampo ("
                                  locSQL = locSQL & "cdVariavelTipo, "
                                  locSQL = locSQL & "nrVariavelCampo, "
                                  locSQL = locSQL & "cdTabelaCampo, "
                                  locSQL = locSQL & "dsTabelaCampo, "
                                  locSQL = locSQL & "vlTabelaCampo, "
                                  locSQL = locSQL & "vlTabelaPeso) "

                                  locSQL = locSQL & "VALUES ("
                                  locSQL = locSQL & Val(mskcdtipointegracao.Text)
                                  locSQL = locSQL & ", " & Val(msknrVariavelCampo.Text)
                                  locSQL = locSQL & ", """ & supDuplicaAspas(LocTabelaCampo(locIndice).cdTabelaCampo) & """"
                                  ' A blank description becomes a space, and blank value and
                                  ' weight become 0. CDec and CShort raise on non-numeric text,
                                  ' which the surrounding handler turns into a rollback.
                                  locSQL = locSQL & ", """ & supDuplicaAspas(If(LocTabelaCampo(locIndice).dsTabelaCampo = "", " ", LocTabelaCampo(locIndice).dsTabelaCampo)) & """"
                                  locSQL = locSQL & ", " & CDec(If(LocTabelaCampo(locIndice).vlTabelaCampo = "", 0, LocTabelaCampo(locIndice).vlTabelaCampo))
                                  locSQL = locSQL & ", " & CShort(If(LocTabelaCampo(locIndice).vlTabelaPeso = "", 0, LocTabelaCampo(locIndice).vlTabelaPeso))
                                  locSQL = locSQL & ")"

                                  If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, scDBExecute, glbPlataforma) Then Exit Sub

                              End If

                          Next

                          '======================================================
                          'CRIA OS CAMPOS NA VARIÁVEL
                          '======================================================

                          If Not locCampoTabelaExiste Then

                              ' Column absent (Not on the Short flag: Not 0 is -1, Not -1 is 0),
                              ' so it is added with a type from the combo. Text uses the size and
                              ' dates use DATETIME. Numbers with decimals use DOUBLE; otherwise
                              ' size 4 gives INTEGER, 9 gives LONG and 12 gives DOUBLE.
                              Select Case cbotpCampo.ListIndex
                                  Case 0
                                      locTipoCampo = " TEXT (" & Val(mskvlTamanhoCampo.Text) & ")"
                                  Case 1
                                      locTipoCampo = " DATETIME "
                                  Case 2
                                      If cbovlDecimaisCampo.ItemData(cbovlDecimaisCampo.ListIndex) > 0 Then
                                          locTipoCampo = " DOUBLE "
                                      Else
                                          If Val(mskvlTamanhoCampo.Text) < 5 Then
                                              locTipoCampo = " INTEGER "
                                          ElseIf Val(mskvlTamanhoCampo.Text) < 10 Then
                                              locTipoCampo = " LONG "
                                          Else
                                              locTipoCampo = " DOUBLE "
                                          End If
                                      End If
                              End Select

                              locSQL = "ALTER TABLE " & locnmTabela & " ADD " & locnmCampo & locTipoCampo

                              If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, scDBExecute, glbPlataforma) Then Exit Sub

                              ' Existing rows of the table get a space or 0 in the new text or
                              ' numeric column instead of null; date columns stay null.
                              Select Case cbotpCampo.ListIndex
                                  Case 0
                                      locSQL = "update " & locnmTabela & " set " & locnmCampo & " = ' ' where " & locnmCampo & " is null"
                                      If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, scDBExecute, glbPlataforma) Then Exit Sub
                                  Case 2
                                      locSQL = "update " & locnmTabela & " set " & locnmCampo & " = 0 where " & locnmCampo & " is null"
                                      If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, scDBExecute, glbPlataforma) Then Exit Sub

                              End Select

                          Else

                              ' Existing column: it is rebuilt only when the typed size differs
                              ' from the stored one, using the same type mapping as for a new
                              ' column.
                              If LocvlTamanhoCampo <> mskvlTamanhoCampo.Text Then
                                  Select Case cbotpCampo.ListIndex
                                      Case 0
                                          locTipoCampo = " TEXT (" & Val(mskvlTamanhoCampo.Text) & ")"
                                      Case 1
                                          locTipoCampo = " DATETIME "
                                      Case 2
                                          If cbovlDecimaisCampo.ItemData(cbovlDecimaisCampo.ListIndex) > 0 Then
                                              locTipoCampo = " DOUBLE "
                                          Else
                                              If Val(mskvlTamanhoCampo.Text) < 5 Then
                                                  locTipoCampo = " INTEGER "
                                              ElseIf Val(mskvlTamanhoCampo.Text) < 10 Then
                                                  locTipoCampo = " LONG "
                                              Else
                                                  locTipoCampo = " DOUBLE "
                                              End If
                                          End If
                                  End Select

                                  ' Before altering, every current value is converted to the
                                  ' target type, read through glbSnapShot. The loop checks
                                  ' Err.Number after each conversion, stops at the first non-zero
                                  ' one, and keeps the offending value in glbItemSelect for the
                                  ' message.
                                  locSQL = "Select " & locnmCampo & " from Variavel" & Val(mskcdtipointegracao.Text)
                                  If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, scSnapshot, glbPlataforma) Then Exit Sub

                                  Dim locerro As String = ""
                                  Do Until glbSnapShot.EOF
                                      locerro = ""

                                      If locTipoCampo = " INTEGER " Then
                                          glbParametro = CShort(glbSnapShot(locnmCampo).Value)
                                      ElseIf locTipoCampo = " LONG " Then
                                          glbParametro = CInt(glbSnapShot(locnmCampo).Value)
                                      ElseIf locTipoCampo = " DOUBLE " Then
                                          glbParametro = CDbl(glbSnapShot(locnmCampo).Value)
                                      End If
                                      locerro = Err.Number
                                      glbItemSelect = CStr(glbSnapShot(locnmCampo).Value)
                                      If Val(locerro) = 0 Then
                                          glbSnapShot.MoveNext()
                                      Else
                                          Exit Do
                                      End If
                                  Loop

                                  glbSnapShot.Close()

                                  ' A failed conversion aborts the change: the message shows the
                                  ' error text and the value, and the transaction is rolled back.
                                  If Val(locerro) <> 0 Then
                                      glbParametro = supRetornaErroTraduzido(Val(locerro), True)
                                      supSMsgBox("Houve Erro na Alteração do Tamanho Deste Campo => " & glbParametro & " Existe Conta com este Valor => " & glbItemSelect, vbExclamation)
                                      supRollback()
                                      Exit Sub
                                  End If

                                  ' The rebuild keeps the data in six steps: add WorkCampo<n>,
                                  ' copy into it, drop Campo<n>, re-add it with the new type, copy
                                  ' back, drop WorkCampo<n>. On Access the table definitions are
                                  ' refreshed after each step so the next statement sees the
                                  ' altered schema.
                                  locSQL = "ALTER TABLE " & locnmTabela & " ADD Work" & locnmCampo & locTipoCampo
                                  If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, scDBExecute, glbPlataforma) Then Exit Sub
                                  If glbPlataforma = TP_PLATAFORMA.tpAccess Then glbDataBaseEmpresa.TableDefs.Refresh()

                                  locSQL = "update " & locnmTabela & " set Work" & locnmCampo & " = " & locnmCampo
                                  If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, scDBExecute, glbPlataforma) Then Exit Sub
                                  If glbPlataforma = TP_PLATAFORMA.tpAccess Then glbDataBaseEmpresa.TableDefs.Refresh()

                                  locSQL = "Alter Table " & locnmTabela & " Drop Column " & locnmCampo
                                  If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, scDBExecute, glbPlataforma) Then Exit Sub
                                  If glbPlataforma = TP_PLATAFORMA.tpAccess Then glbDataBaseEmpresa.TableDefs.Refresh()

                                  locSQL = "ALTER TABLE " & locnmTabela & " ADD " & locnmCampo & locTipoCampo
                                  If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, scDBExecute, glbPlataforma) Then Exit Sub
                                  If glbPlataforma = TP_PLATAFORMA.tpAccess Then glbDataBaseEmpresa.TableDefs.Refresh()

                                  locSQL = "update " & locnmTabela & " set " & locnmCampo & " = Work" & locnmCampo
                                  If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, scDBExecute, glbPlataforma) Then Exit Sub
                                  If glbPlataforma = TP_PLATAFORMA.tpAccess Then glbDataBaseEmpresa.TableDefs.Refresh()

                                  locSQL = "Alter Table " & locnmTabela & " Drop Column Work" & locnmCampo
                                  If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, scDBExecute, glbPlataforma) Then Exit Sub

                              End If

                          End If

                          ' Final refresh on Access so later queries see the new or rebuilt
                          ' column.
                          If glbPlataforma = TP_PLATAFORMA.tpAccess Then glbDataBaseEmpresa.TableDefs.Refresh()

                          ' Log entry ALT or INC, chosen by locOldEOF, with the type and field
                          ' number as typed.
                          supLogAtualizacao(sbbButtonBar.Menu, If(locOldEOF = -1, "ALT", "INC") & " VARIAVELCAMPO" & "-cdVariavelTipo:" & mskcdtipointegracao.Text & ";nrVariavelCampo:" & msknrVariavelCampo.Text)

                          supCommitTrans()

                      Catch ex As Exception
                          supRollback()
                          Throw
                      End Try

                      ' Set so the type description label is cleared as well when
                      ' sbbButtonBar_Limpa runs.
                      locLimpaTipoCadastro = 0
                      locLimpaTipoCadastro = True
                      supLimpaForm(MyBase.Form)

                  Catch ex As Exception

                      supTrataErro(Err)

                  Finally
                      ' Restores the normal pointer on success and on error.
                      Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                  End Try

              End If
          End If
      End If
    End Sub

    ''' <summary>
    ''' Prints the structure report: one line per field of the current type, or only the typed field
    ''' when its number is above 0. Each field line is followed by its codes, ordered by
    ''' description.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
      Dim locLinha As String = ""
      Dim locSQL As String = ""

      Try

          ' A 132-character line buffer that supMontaLinha fills and supImprimeLinha prints.
          locLinha = Space(132)

          ' The header segments in <@...@> are the company name, the title, the reference month as
          ' mm/yyyy and the column caption. If initialisation fails, the report is finalised and
          ' nothing is printed.
          If Not supInicializaRelatorio(179, "<@" & BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "naEmpresa") & _
                                          "@><@Estrutura da Conta Contábil @><@" & _
                                          Format6(glbDtRef, "mm/yyyy") & "@><@     Nível da Conta        Tabela de Códigos@>") Then
              supFinalizaRelatorio()
              Exit Sub
          End If

          locSQL = "Select * from VariavelCampo"
          locSQL = locSQL & " where cdVariavelTipo = " & Val(mskcdtipointegracao.Text)
          If Val(msknrVariavelCampo.Text) > 0 Then
              locSQL = locSQL & " and nrVariavelCampo =" & Val(msknrVariavelCampo.Text)
          End If
          If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, scSnapshot, glbPlataforma, snpWork) Then Exit Sub

          Do Until snpWork.EOF

              supMontaLinha(locLinha, snpWork("nrVariavelCampo").Value, 4, "D")
              supMontaLinha(locLinha, snpWork("dsLabelTela").Value, 20, "E", 6)
              supImprimeLinha(locLinha)

              ' The inner code query runs per field through glbSnapShot while the outer list uses
              ' snpWork, so the two cursors stay independent.
              locSQL = "Select * from VariavelTabelaCampo"
              locSQL = locSQL & " where cdVariavelTipo = " & Val(mskcdtipointegracao.Text)
              locSQL = locSQL & " and nrVariavelCampo =" & snpWork("nrVariavelCampo").Value
              locSQL = locSQL & " order by dsTabelaCampo"
              If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, scSnapshot, glbPlataforma) Then Exit Sub
              Do Until glbSnapShot.EOF

                  supMontaLinha(locLinha, glbSnapShot("cdTabelaCampo").Value, 10, "D", 28)
                  supMontaLinha(locLinha, glbSnapShot("dsTabelaCampo").Value, 50, "E", 40)
                  supImprimeLinha(locLinha)
                  glbSnapShot.MoveNext()
              Loop
              glbSnapShot.Close()
              supImprimeLinha(locLinha)

              snpWork.MoveNext()

          Loop

          snpWork.Close()

          supFinalizaRelatorio()

      Catch ex As Exception

          supTrataErro(Err)

      End Try

    End Sub

    ''' <summary>
    ''' Resets the screen to a blank entry: empty code list, default masks, Grava and Exclui
    ''' disabled, all inputs enabled and focus on the integration type.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        If locLimpaTipoCadastro = True Then
            lbldsTipoIntegracao.Caption = ""
        End If

        ' ReDim to 0 leaves only the unused element, so the grid shows no rows.
        ReDim LocTabelaCampo(0)
        tgrCampoDeBoletim.Rows = UBound6(LocTabelaCampo)
        tgrCampoDeBoletim.Refresh(0)

        msknrVariavelCampo.Text = ""
        msknrSequenciaBoletim.Text = ""
        txtdsLabelTela.Text = ""
        txtdsLabelRelatorio.Text = ""
        cbotpCampo.ListIndex = -1
        mskvlTamanhoCampo.Text = ""
        cbovlDecimaisCampo.ListIndex = -1
        chkidObrigatorio.Value = 0
        chkidConsistencia.Value = 0
        ' Restores the 15-character masks that the size and type handlers resize.
        mskvlMinimo.Mask = "&&&&&&&&&&&&&&&"
        mskvlMaximo.Mask = "&&&&&&&&&&&&&&&"
        mskvlMinimo.Text = ""
        mskvlMaximo.Text = ""
        txtdsMsgRodape.Text = ""

        mskcdtipointegracao.Enabled = True
        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False

        ' Clears the variable-field flag so the type combo is unlocked for the next field.
        locCampoVariavelExiste = 0

        lblTipodeCampo.Enabled = True
        cbotpCampo.Enabled = True
        mskvlTamanhoCampo.Enabled = True
        cbovlDecimaisCampo.Enabled = True
        chkidConsistencia.Enabled = True
        mskvlMinimo.Enabled = True
        mskvlMaximo.Enabled = True
        msknrVariavelCampo.Enabled = True
        supVoltaCampo(mskcdtipointegracao)
        ' The recordset may not be open yet, for example before any field was loaded, so any error
        ' from Close is ignored.
        Try
            snpVariavelCampo.Close()
        Catch e As Exception
            'Não fazer nada
        End Try

    End Sub

    ''' <summary>
    ''' Removes the grid's current row from LocTabelaCampo by shifting later elements down and
    ''' shrinking the array. With rows 1-3, deleting row 2 copies row 3 into 2 and leaves UBound 2.
    ''' An emptied list gets one blank row again, and the cursor moves to the last row, first
    ''' column.
    ''' </summary>
    Private Sub excluilinha()

        LocTabelaCampo(tgrCampoDeBoletim.RowIndex).cdTabelaCampo = ""
        LocTabelaCampo(tgrCampoDeBoletim.RowIndex).dsTabelaCampo = ""
        LocTabelaCampo(tgrCampoDeBoletim.RowIndex).vlTabelaCampo = ""
        LocTabelaCampo(tgrCampoDeBoletim.RowIndex).vlTabelaPeso = ""

        ' Each following element moves up one place, so the last element is duplicated until the
        ' ReDim below drops it.
        For locIndice = CShort(tgrCampoDeBoletim.RowIndex) To UBound6(LocTabelaCampo) - 1
            LocTabelaCampo(locIndice) = LocTabelaCampo(locIndice + 1)
        Next

        ReDim Preserve LocTabelaCampo(UBound6(LocTabelaCampo) - 1)

        tgrCampoDeBoletim.Rows = UBound6(LocTabelaCampo)
        ' Every row is refreshed so the grid fetches the shifted values again.
        For locIndice = 1 To CShort(tgrCampoDeBoletim.Rows)
            tgrCampoDeBoletim.Refresh(locIndice)
        Next

        If UBound6(LocTabelaCampo) = 0 Then
            IncluiNovaLinha()
        Else
            tgrCampoDeBoletim.Rows = UBound6(LocTabelaCampo)
            tgrCampoDeBoletim.Refresh(0)
        End If
        tgrCampoDeBoletim.RowIndex = tgrCampoDeBoletim.Rows
        tgrCampoDeBoletim.ColumnIndex = 1

    End Sub

    Public Sub Form_Load()
      Try

          ' Items are added in a fixed order. Type ItemData is 1-3 and decimal ItemData is 0-4, so
          ' the type ListIndex is always ItemData minus 1 and the decimal ListIndex equals its
          ' digit.
          ajustaPropriedadesPadrao(MyBase.Form)
          locPrimeiraVez = True
          locLimpaTipoCadastro = True

          Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

          cbotpCampo.AddItem("Alfanumérico")
          cbotpCampo.ItemData(cbotpCampo.NewIndex) = 1
          cbotpCampo.AddItem("Data")
          cbotpCampo.ItemData(cbotpCampo.NewIndex) = 2
          cbotpCampo.AddItem("Numérico")
          cbotpCampo.ItemData(cbotpCampo.NewIndex) = 3

          cbovlDecimaisCampo.AddItem("0")
          cbovlDecimaisCampo.ItemData(cbovlDecimaisCampo.NewIndex) = 0
          cbovlDecimaisCampo.AddItem("1")
          cbovlDecimaisCampo.ItemData(cbovlDecimaisCampo.NewIndex) = 1
          cbovlDecimaisCampo.AddItem("2")
          cbovlDecimaisCampo.ItemData(cbovlDecimaisCampo.NewIndex) = 2
          cbovlDecimaisCampo.AddItem("3")
          cbovlDecimaisCampo.ItemData(cbovlDecimaisCampo.NewIndex) = 3
          cbovlDecimaisCampo.AddItem("4")
          cbovlDecimaisCampo.ItemData(cbovlDecimaisCampo.NewIndex) = 4

          ' Initial type 1; Form_Paint replaces it with the type flagged inIntegracaoPadrao = -1,
          ' if one exists.
          mskcdtipointegracao.Text = "1"

          Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

      Catch ex As Exception

          supTrataErro(Err)

      End Try

    End Sub

    ''' <summary>
    ''' On the first paint only, clears the form and preloads the integration type marked as
    ''' default.
    ''' </summary>
    Public Sub Form_Paint()
      Dim snpCcontas As DAORecordset

      Try

          If locPrimeiraVez = True Then

              locPrimeiraVez = 0

              supLimpaForm(MyBase.Form)

              If Not supCreateRecordset("SELECT * FROM TipoIntegracao WHERE inIntegracaoPadrao = -1", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, scSnapshot, glbPlataforma, snpCcontas) Then Exit Sub

              If Not snpCcontas.EOF Then
                  mskcdtipointegracao.Text = snpCcontas("CdTipoIntegracao").Value
                  lbldsTipoIntegracao.Caption = snpCcontas("dsTipoIntegracao").Value
              End If

          End If

      Catch ex As Exception

          supTrataErro(Err)

      Finally
          Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
          ' Closed in Finally so the recordset is released on every path where it was opened.
          If Not snpCcontas Is Nothing Then snpCcontas.Close()

      End Try

    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)

      Try
          ' The recordset may never have been opened, so any error from Close is ignored.
          snpVariavelCampo.Close()
      Catch e As Exception
        'Não fazer nada
      End Try

    End Sub

    ''' <summary>
    ''' Suggests the sequence for a new field: the highest nrSequencia of the type plus 5, capped at
    ''' 999. It is 5 when the maximum is null or 0. For example, a maximum of 40 gives 45 and 996
    ''' gives 999.
    ''' </summary>
    Private Function funProcuraProximaSequencia(ByVal pcdTipoCadastro As Short) As Short
      Dim snpVariavelTabelaCampo As DAORecordset

      funProcuraProximaSequencia = 5

      If Not supCreateRecordset("SELECT max(nrSequencia) as nrSequenciaMaxima FROM " & "VariavelCampo where cdVariavelTipo = " & pcdTipoCadastro, _
                          0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, scSnapshot, glbPlataforma, snpVariavelTabelaCampo) Then

          snpVariavelTabelaCampo.Close()
          Exit Function

      End If

      If Not IsNullOrZero(snpVariavelTabelaCampo("nrSequenciaMaxima").Value) Then
          If snpVariavelTabelaCampo("nrSequenciaMaxima").Value + 5 > 999 Then
              funProcuraProximaSequencia = 999
          Else
              funProcuraProximaSequencia = snpVariavelTabelaCampo("nrSequenciaMaxima").Value + 5
          End If
      End If

      snpVariavelTabelaCampo.Close()

    End Function

    ''' <summary>
    ''' Appends one blank element and grows the grid to match, keeping UBound equal to the row
    ''' count.
    ''' </summary>
    Private Sub IncluiNovaLinha()

        ReDim Preserve LocTabelaCampo(UBound6(LocTabelaCampo) + 1)
        tgrCampoDeBoletim.Rows = UBound6(LocTabelaCampo)
        tgrCampoDeBoletim.Refresh(0)

    End Sub

    ''' <summary>
    ''' Validates the integration type against TipoIntegracao. A known type is locked so it cannot
    ''' change while fields are edited; an unknown code is cleared and focus returns to it.
    ''' </summary>
    Public Sub mskcdtipointegracao_Leave()
      Try

          If Not supValidaCampo(mskcdtipointegracao) Then
              Exit Sub
          End If

          If Not supCampoPreenchido(mskcdtipointegracao) Then
              Exit Sub
          End If

          lbldsTipoIntegracao.Caption = BuscaDescricao("TipoIntegracao", mskcdtipointegracao.Text, "cdTipoIntegracao", "dsTipoIntegracao")

          If lbldsTipoIntegracao.Caption = "" Then
              supSMsgBox("Tipo de Integração Inexistente!", vbExclamation)
              mskcdtipointegracao.Text = ""
              supVoltaCampo(mskcdtipointegracao)
              Exit Sub
          End If

          mskcdtipointegracao.Enabled = False

      Catch ex As Exception

          supTrataErro(Err)

      End Try

    End Sub

    Public Sub msknrSequenciaBoletim_Enter()
      Try

          ' A sequence cannot be entered before a field number; focus is sent back to it.
          If msknrVariavelCampo.Text = "" Then
              supVoltaCampo(msknrVariavelCampo)
          End If

      Catch ex As Exception

          supTrataErro(Err)

      End Try
    End Sub

    Public Sub msknrSequenciaBoletim_Leave()
      Try

          If Not supValidaCampo(msknrSequenciaBoletim) Then
              Exit Sub
          End If

          If Not supCampoPreenchido(msknrSequenciaBoletim) Then
              Exit Sub
          End If

      Catch ex As Exception

          supTrataErro(Err)

      End Try

    End Sub

    Public Sub msknrVariavelCampo_Enter()
        Try

            ' A field number cannot be entered before an integration type; focus is sent back to
            ' it.
            If mskcdtipointegracao.Text = "" Then
                supVoltaCampo(mskcdtipointegracao)
            End If

        Catch ex As Exception

            supTrataErro(Err)

        End Try
    End Sub

    ''' <summary>
    ''' Loads the field for the current type. It normalises and locks the number, opens
    ''' snpVariavelCampo, fills the controls (or sets defaults for a new field) and loads the code
    ''' list.
    ''' </summary>
    Public Sub msknrVariavelCampo_Leave()
      Try

          If Not supValidaCampo(msknrVariavelCampo) Then
              Exit Sub
          End If

          ' Val normalises the entry, so 007 becomes 7 and non-numeric text becomes 0.
          msknrVariavelCampo.Text = Val(msknrVariavelCampo.Text)


          If Not supCampoPreenchido(msknrVariavelCampo) Then
              Exit Sub
          End If

          ' Locked so the key cannot change after the row is loaded, since Grava and Exclui rely
          ' on the row in snpVariavelCampo.
          msknrVariavelCampo.Enabled = False

          If Not supCreateRecordset("Select * from VariavelCampo where cdVariavelTipo = " & Val(mskcdtipointegracao.Text) & " and nrVariavelCampo = " & Val(msknrVariavelCampo.Text), _
                                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, scSnapshot, glbPlataforma, snpVariavelCampo) Then Exit Sub

          ' Grava is enabled by permission for new and existing fields alike; Exclui is enabled
          ' only for existing ones, below.
          sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(MyBase.Form)
          ' Reset before the lookup so a new field is treated as INSERT and its column as never
          ' sized.
          locRegistroExiste = 0
          LocvlTamanhoCampo = 0

          If Not snpVariavelCampo.EOF Then

              locRegistroExiste = True
              sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(MyBase.Form)
              msknrSequenciaBoletim.Text = snpVariavelCampo("nrSequencia").Value
              txtdsLabelTela.Text = snpVariavelCampo("dsLabelTela").Value
              txtdsLabelRelatorio.Text = snpVariavelCampo("dsLabelRelatorio").Value

              ' The stored letter maps back to the combo position used by Grava; an unknown letter
              ' leaves nothing selected.
              Select Case snpVariavelCampo("tpCampo").Value
                  Case "A"
                      cbotpCampo.ListIndex = 0
                  Case "D"
                      cbotpCampo.ListIndex = 1
                  Case "N"
                      cbotpCampo.ListIndex = 2
                  Case Else
                      cbotpCampo.ListIndex = -1
              End Select

              mskvlTamanhoCampo.Text = snpVariavelCampo("vlTamanhoCampo").Value

              ' Original size kept for Grava's rebuild decision.
              LocvlTamanhoCampo = snpVariavelCampo("vlTamanhoCampo").Value

              ' The code column width follows the field size, capped at 10.
              tgrCampoDeBoletim.Column(1).Length = If(Val(mskvlTamanhoCampo.Text) >= 10, 10, Val(mskvlTamanhoCampo.Text))

              ' The stored decimal count can be used directly as the index because the combo holds
              ' 0-4 in order.
              cbovlDecimaisCampo.ListIndex = snpVariavelCampo("vlDecimaisCampo").Value
              chkidObrigatorio.Value = If(snpVariavelCampo("idObrigatorio").Value = "S", 1, 0)
              chkidConsistencia.Value = If(snpVariavelCampo("idConsistencia").Value = "S", 1, 0)

              If chkidConsistencia.Value = 1 Then
                  tgrCampoDeBoletim.Enabled = True
              End If

              ' Numeric fields get min/max masks as wide as their size.
              If snpVariavelCampo("tpCampo").Value = "N" Then
                  mskvlMinimo.Mask = String6(snpVariavelCampo("vlTamanhoCampo").Value, "&")
                  mskvlMaximo.Mask = String6(snpVariavelCampo("vlTamanhoCampo").Value, "&")
              End If

              ' Rows with cdCampoFixo 1 get the full range for their size instead of the stored
              ' limits; size 5 gives minimum 0 and maximum 99999.
              If snpVariavelCampo("cdCampoFixo").Value = 1 Then
                  mskvlMinimo.Tag = ""
                  mskvlMinimo.Mask = String6(CInt(mskvlTamanhoCampo.Text), "&")
                  mskvlMinimo.Text = "0"
                  mskvlMaximo.Tag = ""
                  mskvlMaximo.Mask = String6(CInt(mskvlTamanhoCampo.Text), "&")
                  mskvlMaximo.Text = String6(CInt(mskvlTamanhoCampo.Text), "9")
              Else
                  mskvlMinimo.Text = snpVariavelCampo("vlMinimo").Value
                  mskvlMaximo.Text = snpVariavelCampo("vlMaximo").Value
              End If

              txtdsMsgRodape.Text = snpVariavelCampo("dsMsgRodape").Value

              ' Marks a variable field; this flag locks the type in subProtegeCampos and enables
              ' the column drop in Exclui.
              If snpVariavelCampo("idFixoVariavel").Value = "V" Then
                  locCampoVariavelExiste = -1
              End If

              subProtegeCampos(cbotpCampo.ListIndex)

          Else

              ' New field: the next sequence from funProcuraProximaSequencia, 0 decimals, both
              ' flags off and limits 0.
              msknrSequenciaBoletim.Text = funProcuraProximaSequencia(mskcdtipointegracao.Text)
              cbovlDecimaisCampo.ListIndex = 0
              chkidObrigatorio.Value = 0
              chkidConsistencia.Value = 0
              mskvlMinimo.Text = "0"
              mskvlMaximo.Text = "0"

          End If

          If Not supCreateRecordset("Select * from VariavelTabelaCampo where cdVariavelTipo = " & Val(mskcdtipointegracao.Text) & " and nrVariavelCampo = " & Val(msknrVariavelCampo.Text), _
                                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, scSnapshot, glbPlataforma, snpVariavelTabelaCampo) Then Exit Sub

          ' Rebuilds the 1-based array from the stored codes. The grid row count grows with each
          ' element, and the last element becomes the current row. With no stored codes, one blank
          ' row is offered.
          ReDim LocTabelaCampo(0)

          If Not snpVariavelTabelaCampo.EOF Then

              Do Until snpVariavelTabelaCampo.EOF

                  ReDim Preserve LocTabelaCampo(UBound6(LocTabelaCampo) + 1)

                  LocTabelaCampo(UBound6(LocTabelaCampo)).cdTabelaCampo = snpVariavelTabelaCampo("cdTabelaCampo").Value
                  LocTabelaCampo(UBound6(LocTabelaCampo)).dsTabelaCampo = snpVariavelTabelaCampo("dsTabelaCampo").Value
                  LocTabelaCampo(UBound6(LocTabelaCampo)).vlTabelaCampo = snpVariavelTabelaCampo("vlTabelaCampo").Value
                  LocTabelaCampo(UBound6(LocTabelaCampo)).vlTabelaPeso = snpVariavelTabelaCampo("vlTabelaPeso").Value

                  tgrCampoDeBoletim.Rows = UBound6(LocTabelaCampo)
                  tgrCampoDeBoletim.RowIndex = UBound6(LocTabelaCampo)

                  snpVariavelTabelaCampo.MoveNext()

              Loop

          Else

              IncluiNovaLinha()

          End If

      Catch ex As Exception

          supTrataErro(Err)

      End Try

    End Sub

    Public Sub mskvlMaximo_Enter()
      Try

          ' The size defaults to 15 when the limits are reached before a size is entered, matching
          ' the 15-character default masks.
          mskvlTamanhoCampo.Text = If(mskvlTamanhoCampo.Text = "", 15, mskvlTamanhoCampo.Text)

      Catch ex As Exception

          supTrataErro(Err)

      End Try

    End Sub


    Public Sub mskvlMaximo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try

            ' Key handling for the limit fields is delegated to supVerificaTeclasEspeciais.
            supVerificaTeclasEspeciais(mskvlMaximo, KeyCode)

        Catch ex As Exception

            supTrataErro(Err)

        End Try

    End Sub

    Public Sub mskvlMaximo_Leave()
      Try

          If Not supValidaCampo(mskvlMaximo) Then
              Exit Sub
          End If

          ' Non-numeric text is replaced by 0 so that Grava's CDbl comparison and length checks
          ' can run.
          If Not IsNumeric6(mskvlMaximo.Text) Then
              mskvlMaximo.Text = "0"
          End If

      Catch ex As Exception

          supTrataErro(Err)

      End Try

    End Sub

    Public Sub mskvlMinimo_Enter()
        Try

            mskvlTamanhoCampo.Text = If(mskvlTamanhoCampo.Text = "", 15, mskvlTamanhoCampo.Text)

        Catch ex As Exception

            supTrataErro(Err)

        End Try

    End Sub

    Public Sub mskvlMinimo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
       Try

           supVerificaTeclasEspeciais(mskvlMinimo, KeyCode)

       Catch ex As Exception

           supTrataErro(Err)

       End Try
    End Sub

    Public Sub mskvlMinimo_Leave()
      Try

          If Not supValidaCampo(mskvlMinimo) Then
              Exit Sub
          End If

          If Not IsNumeric6(mskvlMinimo.Text) Then
              mskvlMinimo.Text = "0"
          End If

      Catch ex As Exception

          supTrataErro(Err)

      End Try
    End Sub

    Public Sub mskvlTamanhoCampo_Enter()
      Try
          ' Captured for the change test in mskvlTamanhoCampo_Leave.
          locTamanhoAnterior = mskvlTamanhoCampo.Text
      Catch ex As Exception
          supTrataErro(Err)
      End Try

    End Sub

    ''' <summary>
    ''' Checks the size against the type: at most 255 for Alfanumérico, at most 15 for Numérico, and
    ''' more than decimals + 1 when decimals are set. It rebuilds the limits when the size changed
    ''' and adjusts the grid's code column.
    ''' </summary>
    Public Sub mskvlTamanhoCampo_Leave()
      Try

          If Not supValidaCampo(mskvlTamanhoCampo) Then
              Exit Sub
          End If

          If Not supCampoPreenchido(mskvlTamanhoCampo) Then
              Exit Sub
          End If

          If cbotpCampo.ListIndex = 0 Then
              If Val(mskvlTamanhoCampo.Text) > 255 Then
                  supSMsgBox("Para campo alfanumérico o tamanho máximo permitido é 255!", vbExclamation)
                  supVoltaCampo(mskvlTamanhoCampo)
                  Exit Sub
              End If
          ElseIf cbotpCampo.ListIndex = 2 Then
              If Val(mskvlTamanhoCampo.Text) > 15 Then
                  supSMsgBox("Para campo numérico o tamanho máximo permitido é 15!", vbExclamation)
                  supVoltaCampo(mskvlTamanhoCampo)
                  Exit Sub
              End If

              If CShort(cbovlDecimaisCampo.Text) > 0 Then
                  If CShort(mskvlTamanhoCampo.Text) <= CShort(cbovlDecimaisCampo.Text) + 1 Then
                      supSMsgBox("Tamanho do campo deve ser maior que o número de decimais + 1 (referente a vírgula)!", vbExclamation)
                      supVoltaCampo(mskvlTamanhoCampo)
                      Exit Sub
                  End If
              End If

              ' Only a changed size rebuilds the limits. For example, size 12 with 3 decimals
              ' gives Tag N 8,3 and maximum 99999999,999.
              If (mskvlTamanhoCampo.Text <> locTamanhoAnterior) Then
                  If CShort(cbovlDecimaisCampo.Text) > 0 Then
                      mskvlMinimo.Tag = "N " & mskvlTamanhoCampo.Text - (CShort(cbovlDecimaisCampo.Text) + 1) & "," & CShort(cbovlDecimaisCampo.Text)
                      mskvlMinimo.Mask = String6(mskvlTamanhoCampo.Text, "&")
                      mskvlMinimo.Text = "0"
                      mskvlMaximo.Tag = "N " & mskvlTamanhoCampo.Text - (CShort(cbovlDecimaisCampo.Text) + 1) & "," & CShort(cbovlDecimaisCampo.Text)
                      mskvlMaximo.Mask = String6(mskvlTamanhoCampo.Text, "&")
                      mskvlMaximo.Text = String6(mskvlTamanhoCampo.Text - (1 + CShort(cbovlDecimaisCampo.Text)), "9") & "," & String6(CShort(cbovlDecimaisCampo.Text), "9")
                  Else
                      mskvlMinimo.Tag = ""
                      mskvlMinimo.Mask = String6(mskvlTamanhoCampo.Text, "&")
                      mskvlMinimo.Text = "0"
                      mskvlMaximo.Tag = ""
                      mskvlMaximo.Mask = String6(mskvlTamanhoCampo.Text, "&")
                      mskvlMaximo.Text = String6(mskvlTamanhoCampo.Text, "9")
                  End If
              End If
          End If

          ' The code column width and mask follow the new size, with the width capped at 10.
          tgrCampoDeBoletim.Column(1).Length = If(Val(mskvlTamanhoCampo.Text) >= 10, 10, Val(mskvlTamanhoCampo.Text))
          AtualizaMascaras()

      Catch ex As Exception

          supTrataErro(Err)

      End Try

    End Sub

    ''' <summary>
    ''' Checks whether table PnmTabela has column pnmCampo by joining the SQL Server system tables
    ''' syscolumns and sysobjects. It returns True (-1) when a row is found and 0 otherwise. Any
    ''' exception is swallowed and also yields 0, and the recordset is closed in Finally.
    ''' </summary>
    Private Function ProcuraCampoTabela(ByVal PnmTabela As String, ByVal pnmCampo As String) As Short
      Dim snpQuery As DAORecordset

      ProcuraCampoTabela = 0

      Try

          If Not supCreateRecordset("SELECT syscolumns.name as name " & _
                 " FROM syscolumns, sysobjects" & _
                 " WHERE sysobjects.name = """ & supDuplicaAspas(PnmTabela) & """" & _
                 " AND syscolumns.name = """ & supDuplicaAspas(pnmCampo) & """" & _
                 " AND syscolumns.id = sysobjects.id", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, scSnapshot, glbPlataforma, snpQuery) Then Exit Function

          If Not snpQuery.EOF Then
              ProcuraCampoTabela = True
          End If

      Catch ex As Exception
      Finally
          If Not snpQuery Is Nothing Then snpQuery.Close()
      End Try

    End Function

    ''' <summary>
    ''' Sets the controls for a type position: 0 Alfanumérico, 1 Data, 2 Numérico. Text keeps size
    ''' and consistency editable but fixes decimals at 0 and limits at 0-999999999999999. Dates also
    ''' fix size 10 and turn consistency off. Numbers enable everything. Any other position changes
    ''' nothing before the final lock.
    ''' </summary>
    Private Sub subProtegeCampos(ByVal ptpCampo As Short)
      Select Case ptpCampo
          Case 0
              lblTipodeCampo.Enabled = True
              cbotpCampo.Enabled = True
              cbovlDecimaisCampo.ListIndex = 0

              mskvlMinimo.Mask = "&&&&&&&&&&&&&&&"
              mskvlMaximo.Mask = "&&&&&&&&&&&&&&&"

              mskvlMinimo.Text = "0"
              mskvlMaximo.Text = 999999999999999.0

              mskvlTamanhoCampo.Enabled = True
              chkidConsistencia.Enabled = True
              cbovlDecimaisCampo.Enabled = False
              mskvlMinimo.Enabled = False
              mskvlMaximo.Enabled = False


          Case 1
              lblTipodeCampo.Enabled = True
              cbotpCampo.Enabled = True
              mskvlTamanhoCampo.Text = "10"
              cbovlDecimaisCampo.ListIndex = 0

              mskvlMinimo.Mask = "&&&&&&&&&&&&&&&"
              mskvlMaximo.Mask = "&&&&&&&&&&&&&&&"

              mskvlMinimo.Text = "0"
              mskvlMaximo.Text = 999999999999999.0
              chkidConsistencia.Value = 0

              mskvlTamanhoCampo.Enabled = False
              cbovlDecimaisCampo.Enabled = False
              mskvlMinimo.Enabled = False
              mskvlMaximo.Enabled = False
              chkidConsistencia.Enabled = False

          Case 2
              lblTipodeCampo.Enabled = True
              cbotpCampo.Enabled = True

              mskvlTamanhoCampo.Enabled = True
              cbovlDecimaisCampo.Enabled = True
              mskvlMinimo.Enabled = True
              mskvlMaximo.Enabled = True

              chkidConsistencia.Enabled = True

      End Select

      ' A variable field that already exists keeps its type: the combo and its label are disabled
      ' whatever the position.
      If locCampoVariavelExiste Then
          lblTipodeCampo.Enabled = False
          cbotpCampo.Enabled = False
      End If

    End Sub

    ''' <summary>
    ''' Configures the grid's code column from the type ItemData: 2 (Data) becomes a date with
    ''' DD/MM/YYYY, 3 (Numérico) a number mask limited to 10 positions, and anything else plain
    ''' text.
    ''' </summary>
    Private Sub AtualizaMascaras()

        Select Case cbotpCampo.ItemData(cbotpCampo.ListIndex)
            Case 2
                tgrCampoDeBoletim.Column(1).DataType = 2
                tgrCampoDeBoletim.Column(1).Mask = "DD/MM/YYYY"
            Case 3
                tgrCampoDeBoletim.Column(1).DataType = 1
                ' Mask examples: size 6 with 0 decimals gives #####0, and size 12 is capped to 10
                ' giving #########0. Size 8 with 2 decimals gives 8 - 2 - 1 = 5 hash marks, so
                ' #####0.00.
                tgrCampoDeBoletim.Column(1).Mask = If(cbovlDecimaisCampo.ItemData(cbovlDecimaisCampo.ListIndex) = 0, String6(CInt(If(Val(mskvlTamanhoCampo.Text) > 10, 10, mskvlTamanhoCampo.Text) - 1), "#") & "0", String6(CInt(If(Val(mskvlTamanhoCampo.Text) > 10, 10, mskvlTamanhoCampo.Text) - cbovlDecimaisCampo.ItemData(cbovlDecimaisCampo.ListIndex) - 1), "#") & "0." & String6(cbovlDecimaisCampo.ItemData(cbovlDecimaisCampo.ListIndex), "0"))
            Case Else
                tgrCampoDeBoletim.Column(1).DataType = 0
                tgrCampoDeBoletim.Column(1).Mask = ""
        End Select

    End Sub

    Public Sub tgrCampoDeBoletim_CellChange()
       Try
           ' Grid bookkeeping is delegated to supTGCellChange, and the code mask is reapplied for
           ' the current type.
           supTGCellChange(tgrCampoDeBoletim)
           AtualizaMascaras()
       Catch ex As Exception
           supTrataErro(Err)
       End Try
    End Sub

    ''' <summary>
    ''' Supplies the grid's cell text from LocTabelaCampo. Row is 1-based like the array, and
    ''' columns 1-4 are code, description, value and weight.
    ''' </summary>
    Public Sub tgrCampoDeBoletim_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrCampoDeBoletim.Fetch

        Try
            Select Case Col

                Case 1
                    Value = Trim(LocTabelaCampo(Row).cdTabelaCampo)

                Case 2
                    Value = LocTabelaCampo(Row).dsTabelaCampo

                Case 3
                    Value = LocTabelaCampo(Row).vlTabelaCampo

                Case 4
                    Value = LocTabelaCampo(Row).vlTabelaPeso

            End Select

        Catch ex As Exception

            supTrataErro(Err)

        End Try

    End Sub

    Public Sub tgrCampoDeBoletim_Enter()

        Try
            supTGGotFocus(tgrCampoDeBoletim)
        Catch ex As Exception

            supTrataErro(Err)

        End Try

    End Sub

    Public Sub tgrCampoDeBoletim_RowInsert(ByVal Row As Integer)

        Try
            ' A grid insert appends a blank element at the end, whatever Row is passed.
            IncluiNovaLinha()
        Catch ex As Exception

            supTrataErro(Err)

        End Try
    End Sub

    Public Sub tgrCampoDeBoletim_RowDelete(ByVal Row As Integer)

        Try
            ' Row deletion is allowed only while Exclui is enabled, that is, for a saved field
            ' with delete permission.
            If Not sbbButtonBar.Buttons("Exclui").Enabled Then
                Exit Sub
            End If
            excluilinha()
        Catch ex As Exception

            supTrataErro(Err)

        End Try

    End Sub

    Public Sub tgrCampoDeBoletim_KeyPress(ByRef KeyAscii As Short)

        Try

            supTGKeyPress(tgrCampoDeBoletim, KeyAscii)
            ' Codes in the first column are typed in upper case.
            If tgrCampoDeBoletim.ColumnIndex = 1 Then
                KeyAscii = Asc(UCase(Chr6(KeyAscii)))
            End If

        Catch ex As Exception

            supTrataErro(Err)

        End Try

    End Sub

    ''' <summary>
    ''' Writes edited cells back into LocTabelaCampo. The code column is normalised and checked for
    ''' duplicates and for the field type before being stored; setting Cancel keeps the user in the
    ''' cell.
    ''' </summary>
    Public Sub tgrCampoDeBoletim_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrCampoDeBoletim.CellValidate

        Try
            If Not supValidaCampo(tgrCampoDeBoletim) Then
                Exit Sub
            End If

            Select Case Col

                Case 1
                    If Trim(Value) <> "" Then

                        ' Numeric codes are normalised through Val, so 007 and 7 count as the same
                        ' code.
                        If IsNumeric6(Value) Then
                            Value = Trim(Str6(Val(Value)))
                        Else
                            Value = Trim(Value)
                        End If

                        ' The duplicate check skips the row being edited, so re-confirming a row's
                        ' own code is accepted.
                        For locLinha As Short = 1 To UBound6(LocTabelaCampo)
                            If LocTabelaCampo(locLinha).cdTabelaCampo = Value And Not locLinha = Row Then
                                supSMsgBox("Conteúdo já informado!", vbExclamation)
                                SendKeys("{HOME}")
                                Cancel = True
                                Exit Sub
                            End If
                        Next

                        ' Dates must parse for a Data field and codes must be numeric for a
                        ' Numérico field; Alfanumérico accepts any text.
                        Select Case cbotpCampo.ListIndex

                          Case 1
                            If Not IsDate6(Value) Then
                                supSMsgBox("Campo informado deve ser uma data válida!", vbExclamation)
                                SendKeys("{HOME}")
                                Cancel = True
                                Exit Sub
                            End If

                          Case 2
                            If Not IsNumeric6(Value) Then
                                supSMsgBox("Campo informado deve ser numérico!", vbExclamation)
                                SendKeys("{HOME}")
                                Cancel = True
                                Exit Sub
                            End If
                        End Select
                        LocTabelaCampo(Row).cdTabelaCampo = Value

                    Else
                        ' A blank code is stored as it is, and Grava skips blank codes when
                        ' saving.
                        LocTabelaCampo(Row).cdTabelaCampo = Value

                    End If

                Case 2
                    LocTabelaCampo(Row).dsTabelaCampo = Value

                Case 3
                    LocTabelaCampo(Row).vlTabelaCampo = Value

                Case 4
                    LocTabelaCampo(Row).vlTabelaPeso = Value

            End Select
        Catch ex As Exception

            supTrataErro(Err)

        End Try

    End Sub

    Public Sub txtdsLabelRelatorio_Leave()
      Try

          If Not supValidaCampo(txtdsLabelRelatorio) Then
              Exit Sub
          End If

          If Not supCampoPreenchido(txtdsLabelRelatorio) Then
              Exit Sub
          End If

      Catch ex As Exception

          supTrataErro(Err)

      End Try

    End Sub

    Public Sub txtdsLabelTela_Leave()
      Try

          If Not supValidaCampo(txtdsLabelTela) Then
              Exit Sub
          End If

          If Not supCampoPreenchido(txtdsLabelTela) Then
              Exit Sub
          End If

          ' An empty report label defaults to the screen label.
          If Trim(txtdsLabelRelatorio.Text) = "" Then
              txtdsLabelRelatorio.Text = txtdsLabelTela.Text
          End If

      Catch ex As Exception

          supTrataErro(Err)

      End Try

    End Sub


End Class
