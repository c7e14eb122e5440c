' Drives a parameter screen that keeps one configuration row in TCPR2Instalacao: the entity code,
' the legal document type, the publication vehicle and a formatting flag. Leitura fills the
' controls from the stored row on load and after Limpa, and Grava replaces the table contents with
' the current values inside a transaction, then closes the form. Each lookup button writes search
' settings into shared glb* globals, calls supConsultaTabela and reads the chosen key back from
' glbItemSelect, so the globals must be set before that call. Leave handlers resolve descriptions
' for typed codes and decide whether the Grava button is enabled.
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN.MousePointerConstants
Imports SULibrary
Imports System.Convert
Imports System.Math
Imports System.Object
Imports System.String

Public Class clrTCPRParametrizacao
   Inherits SUControlador

#Region " Controles "
   ''' <summary>
   ''' Set to True, stored as -1 in a Short, when the form loads, and cleared on the first Paint.
   ''' </summary>
   Private glfPrimeiraVez As Short
   ''' <summary>
   ''' Read by Form_QueryUnload; while it is zero, unloading disables the Grava button.
   ''' </summary>
   Private glfControleAbandona As Short
#End Region

   Public WithEvents sbbButtonBar As ISUButtonBar
   Public WithEvents mskcdAgente As ISUMask
   Public WithEvents mskcdDocumento As ISUMask
   Public WithEvents optComFormatacao As ISUOptionButton
   Public WithEvents optSemFormatacao As ISUOptionButton
   Public WithEvents mskVeicPublicCargo As ISUMask

   Public Sub New(ByVal parForm As ISUForm)
      MyBase.New(parForm)
   End Sub

   ''' <summary>
   ''' Returns DsTipoPublicacao for the given publication code, or "" when no row matches or the
   ''' query cannot be opened; Val turns a blank or non-numeric code into 0 before it is
   ''' concatenated into the SQL.
   ''' </summary>
   Private Function BuscaDescricaoVeiculo(ByVal PcdTipoPublicacao) As String
      Dim rsTabela As DAORecordset
      BuscaDescricaoVeiculo = ""

      ' On failure the cursor is reset and the function leaves with its initial "" result, with no
      ' recordset to close.
      If Not supCreateRecordset("SELECT * 
                        FROM TipoPublicacao 
                       WHERE cdTipoPublicacao = " & Val(PcdTipoPublicacao), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsOpenDynaset, glbPlataforma, rsTabela) Then Screen6.MousePointer = vbDefault : Exit Function
      If Not rsTabela.EOF Then
         BuscaDescricaoVeiculo = rsTabela("DsTipoPublicacao").Value
      End If
      rsTabela.Close()
   End Function

   Public Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
      Try
         If glfControleAbandona = 0 Then
            sbbButtonBar.Buttons("Grava").Enabled = False
         End If
      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub

   Public Sub mskcdAgente_ButtonClick()
      Try

         Screen6.MousePointer = vbHourglass

         ' Search settings for supConsultaTabela: title, table, displayed fields, column widths
         ' and headers, and glbRetorno naming the key column expected back in glbItemSelect.
         glbTituloConsulta = "Identificação da Entidade Pública no TC"
         glbNomeTabela = "TCPR_Entidade"
         glbCampo = "[cdEntidade] @[dsEntidade]"
         glbTamanhoColunas = "7 120"
         glbNomeColunas = "[Código] [Descrição]"
         glbRetorno = "cdEntidade"

         glbSQL = "SELECT * 
                        FROM TCPR_Entidade
                    ORDER BY cdEntidade, dsEntidade"


         ' This lookup always uses the ODBC connect string with no database name, while the
         ' document and vehicle lookups choose by platform.
         glbNomeDatabase = ""
         glbConnect = glbDataBaseODBC.Connect

         supConsultaTabela("", Nothing)

         ' An empty glbItemSelect means nothing was chosen, so focus goes back to the field and
         ' its text is left unchanged.
         If CBool(glbItemSelect <> "") Then
            mskcdAgente.Text = glbItemSelect
            mskcdAgente.Description = BuscaDescricaoGPG("TCPR_Entidade", Val(mskcdAgente.Text), "cdEntidade", "dsEntidade")
         Else
            supVoltaCampo(mskcdAgente)
         End If

         Screen6.MousePointer = vbDefault
      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub

   Public Sub mskcdDocumento_ButtonClick()
      Try
         DoEvents6()
         Screen6.MousePointer = vbHourglass

         glbTituloConsulta = "Agentes de Integração"
         glbNomeTabela = "TCPR2AgenteIntegracao"
         glbCampo = "[CdTipoDocumentoLegal][dsTipoDocumentoLegal]"
         glbTamanhoColunas = "7 120"
         glbNomeColunas = "[Código] [Descrição]"
         glbRetorno = "CdTipoDocumentoLegal"

         glbSQL = "SELECT * 
                        FROM TipoDocumentoLegal
                    ORDER BY CdTipoDocumentoLegal"

         ' On SQL Server the search opens the company database by name; on other platforms it uses
         ' the company ODBC connect string instead.
         If glbPlataforma = TipoPlataforma.SQLServer Then
            glbConnect = ""
            glbNomeDatabase = glbDataBaseEmpresa.Name
         Else
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
         End If

         supConsultaTabela("", Nothing)

         If CBool(glbItemSelect <> "") Then
            mskcdDocumento.Text = glbItemSelect
            mskcdDocumento.Description = LeituraTipoDocumentoLegal(glbItemSelect)
         Else
            supVoltaCampo(mskcdDocumento)
         End If

         Screen6.MousePointer = vbDefault
      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub

   Public Sub optComFormatacao_Leave()
      Try
         If Not supValidaCampo(optComFormatacao) Then Exit Sub
         ' Fetches the stored formatting flag for the entity typed in mskcdAgente, reusing
         ' glbItemSelect as a scratch value.
         glbItemSelect = BuscaDescricao("TCPR2Instalacao", mskcdAgente.Text, "idPessoa", "inFormatacaoDocLegal")

         ' Grava is left as it is only when the stored flag is -1 and Com is not selected; for
         ' example stored -1 with Sem still chosen skips the update, while picking Com
         ' re-evaluates permission.
         If Not (Val(glbItemSelect) = -1 And optComFormatacao.Value = False) Then
            'Habilita "GRAVA" se for mudar a opção no option button
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
         End If
      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub

   Public Sub optSemFormatacao_Leave()
      Try
         If Not supValidaCampo(optSemFormatacao) Then Exit Sub
         glbItemSelect = BuscaDescricao("TCPR2Instalacao", Val(mskcdAgente.Text), "idPessoa", "inFormatacaoDocLegal")

         ' Mirror of the Com handler: stored -1 with Sem still selected means no change, so the
         ' button is left alone.
         If Not (Val(glbItemSelect) = -1 And optSemFormatacao.Value = True) Then
            'Habilita "GRAVA" se for mudar a opção no option button
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
         End If
      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub

   Public Sub sbbButtonBar_Grava()
      ' Checks run in order: permission, entity filled in, vehicle not blank, document not blank;
      ' the first failure stops the save with nothing written.
      If Not supPermiteGravacao(Form, False, True) Then Exit Sub
      If Not supCampoPreenchido(mskcdAgente) Then Exit Sub
      If mskVeicPublicCargo.Text = "" Then
         supSMsgBox("Veículo de Publicação Inválida.", 64)
         supVoltaCampo(mskVeicPublicCargo)
         Exit Sub
      End If

      If mskcdDocumento.Text = "" Then
         supSMsgBox("Tipo de Documento Inválido.", 64)
         supVoltaCampo(mskcdDocumento)
         Exit Sub
      End If

      Screen6.MousePointer = vbHourglass

      Try

         If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Screen6.MousePointer = vbDefault : Exit Sub

         ' Every platform takes the Case Else path, so the same SQL runs everywhere.
         Select Case glbPlataforma

            Case Else

               Try
                  supBeginTrans()

                  ' Deleting every row before inserting one keeps the table at a single row, which
                  ' is the row Leitura reads back.
                  If Not supCreateRecordset("DELETE FROM TCPR2Instalacao", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsExecuteSQL, glbPlataforma) Then
                     supRollback()
                     SaidaGravao()
                     Exit Sub
                  End If

                  ' The option buttons map to the flag as Sem = -1 and Com = 0; for example entity
                  ' "12", document "3", vehicle "5" with Sem chosen gives VALUES (12, 3, 5, -1).
                  If Not supCreateRecordset($"INSERT INTO TCPR2Instalacao 
                               (
                                  idPessoa,cdTipoDocumentoEdital,cdVeicPubCargo, inFormatacaoDocLegal
                               ) 
                           VALUES 
                               (
                                  {Val(mskcdAgente.Text)}, {Val(mskcdDocumento.Text)}, {Val(mskVeicPublicCargo.Text)}
                                  ,{If(optSemFormatacao.Value, "-1", "0")}
                               )", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsExecuteSQL, glbPlataforma) Then
                     ' A failed step rolls back and still closes the form through SaidaGravao.
                     supRollback()
                     SaidaGravao()
                     Exit Sub
                  End If

                  supLogAtualizacao(sbbButtonBar.Menu, "ALT INSTALACAOTCEPRSIM")
                  supCommitTrans()

               Catch ex As Exception
                  ' Rolling back before rethrowing leaves no transaction open when the outer
                  ' handler reports the error.
                  supRollback()
                  Throw
               End Try

         End Select

         ' Reached only after a commit, so the form closes once the save is complete.
         SaidaGravao()

      Catch ex As Exception
         supTrataErro(Err, Nothing)
      Finally
         Screen6.MousePointer = vbDefault
      End Try
   End Sub

   ''' <summary>
   ''' Common exit after a save or a failed step: disables Grava, then closes the form.
   ''' </summary>
   Private Sub SaidaGravao()
      sbbButtonBar.Buttons("Grava").Enabled = False
      supFechaForm()
   End Sub

   Public Sub sbbButtonBar_Limpa()
      Try
         Screen6.MousePointer = vbHourglass

         'Limpa os controles
         mskcdAgente.Clear()
         mskcdDocumento.Clear()
         mskVeicPublicCargo.Clear()
         mskcdDocumento.Description = ""
         mskVeicPublicCargo.Description = ""
         optSemFormatacao.Value = True

         sbbButtonBar.Buttons("Grava").Enabled = False

         ' Leitura runs after the clear, so when a row is stored the fields and option buttons
         ' return to the saved values; only with an empty table do the blanks and the Sem default
         ' remain.
         Call Leitura()
         supVoltaCampo(mskcdAgente)

         Screen6.MousePointer = vbDefault
      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub

   Public Sub mskVeicPublicCargo_ButtonClick()
      Try
         DoEvents6()
         Screen6.MousePointer = vbHourglass

         glbTituloConsulta = "Veículos de Publicação"
         glbNomeTabela = "TipoPublicacao"
         glbCampo = "[cdTipoPublicacao][DsTipoPublicacao]"
         glbTamanhoColunas = "7 120"
         glbNomeColunas = "[Código] [Descrição]"
         glbRetorno = "cdTipoPublicacao"

         glbSQL = "SELECT * 
                        FROM TipoPublicacao
                    ORDER BY cdTipoPublicacao "

         If glbPlataforma = TipoPlataforma.SQLServer Then
            glbConnect = ""
            glbNomeDatabase = glbDataBaseEmpresa.Name
         Else
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
         End If

         supConsultaTabela("", Nothing)

         If CBool(glbItemSelect <> "") Then
            mskVeicPublicCargo.Text = glbItemSelect
            mskVeicPublicCargo.Description = BuscaDescricao("TipoPublicacao", glbItemSelect, "cdTipoPublicacao", "dsTipoPublicacao")
         Else
            supVoltaCampo(mskVeicPublicCargo)
         End If

         Screen6.MousePointer = vbDefault
      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub

   Public Sub Form_Load()
      Try
         ajustaPropriedadesPadrao(Form)
         ' DoEvents6 lets pending UI work run before Leitura queries the database.
         glfPrimeiraVez = True
         DoEvents6()
         Leitura()
         Screen6.MousePointer = vbDefault
      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub

   Public Sub Form_Paint()
      Try
         'Testa se esta sendo acessado pela primeira vez
         If glfPrimeiraVez = True Then glfPrimeiraVez = False

      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub

   Private Sub Leitura()
      Dim rsTabela As DAORecordset

      If Not supCreateRecordset("SELECT * 
                        FROM TCPR2Instalacao", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsOpenDynaset, glbPlataforma, rsTabela) Then Screen6.MousePointer = vbDefault : Exit Sub

      ' Only the first row is read; with an empty table the controls keep their current values and
      ' Grava is not enabled here.
      If rsTabela.EOF = False Then
         mskcdAgente.Text = rsTabela("idPessoa").Value
         mskcdAgente.Description = BuscaDescricaoGPG("TCPR_Entidade", Val(mskcdAgente.Text), "cdEntidade", "dsEntidade")
         mskcdDocumento.Text = rsTabela("CdTipoDocumentoEdital").Value
         mskcdDocumento.Description = LeituraTipoDocumentoLegal(rsTabela("CdTipoDocumentoEdital").Value)
         mskVeicPublicCargo.Text = rsTabela("cdVeicPubCargo").Value
         mskVeicPublicCargo.Description = BuscaDescricao("TipoPublicacao", mskVeicPublicCargo.Text, "cdTipoPublicacao", "dsTipoPublicacao")

         ' Flag -1 selects Sem and 0 selects Com; any other value leaves the option buttons as
         ' they were.
         If rsTabela("inFormatacaoDocLegal").Value = -1 Then
            optSemFormatacao.Value = True
         ElseIf rsTabela("inFormatacaoDocLegal").Value = 0 Then
            optComFormatacao.Value = True
         End If

         ' A saved row already exists, so the user can save again without editing anything.
         sbbButtonBar.Buttons("Grava").Enabled = True
      End If
      rsTabela.Close()
   End Sub

   ''' <summary>
   ''' Returns dsTipoPublicacao's counterpart for documents, dsTipoDocumentoLegal, or "" when the
   ''' code is unknown or the query cannot be opened.
   ''' </summary>
   Private Function LeituraTipoDocumentoLegal(ByVal PcdDocumentoLegal) As String
      Dim rsTabela As DAORecordset
      LeituraTipoDocumentoLegal = ""

      If Not supCreateRecordset("SELECT * 
                        FROM TipoDocumentoLegal
                       WHERE cdTipoDocumentoLegal = " & Val(PcdDocumentoLegal), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsOpenDynaset, glbPlataforma, rsTabela) Then Screen6.MousePointer = vbDefault : Exit Function

      If Not rsTabela.EOF Then
         LeituraTipoDocumentoLegal = rsTabela("dsTipoDocumentoLegal").Value
      End If

      rsTabela.Close()
   End Function

   Public Sub mskcdAgente_Leave()
      Try
         If Not supValidaCampo(mskcdAgente) Then Exit Sub
         If Not supCampoPreenchido(mskcdAgente) Then Exit Sub
         ' An empty description means the entity code has no match, which both blocks saving and
         ' returns focus to the field.
         mskcdAgente.Description = BuscaDescricaoGPG("TCPR_Entidade", Val(mskcdAgente.Text), "cdEntidade", "dsEntidade")

         If mskcdAgente.Description = "" Then
            sbbButtonBar.Buttons("Grava").Enabled = False
            supSMsgBox("Identificação da Entidade Pública no TC não cadastrada.", 48)
            supVoltaCampo(mskcdAgente)
         Else
            sbbButtonBar.Buttons("Grava").Enabled = True
         End If
      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub

   Public Sub mskcdDocumento_Leave()
      Try

         ' Ignores the event while focus is still on this control.
         If Form.ActiveControl6 Is mskcdDocumento Then Exit Sub
         'testa validação
         If Not supValidaCampo(mskcdDocumento) Then Exit Sub
         ' testa se campo está vazio
         If Val(mskcdDocumento.Text) = 0 Then mskcdDocumento.Description = "" : Exit Sub

         mskcdDocumento.Description = LeituraTipoDocumentoLegal(mskcdDocumento.Text)
         If mskcdDocumento.Description = "" Then
            supSMsgBox("Tipo de Documento nao cadastrado.", 64)
            supVoltaCampo(mskcdDocumento)
            Exit Sub
         Else
            ' Looks up the typed code in the stored row; for example with 3 saved and 3 typed the
            ' result equals the text, so Grava is left alone, while typing 4 makes them differ and
            ' permission is re-evaluated.
            glbItemSelect = BuscaDescricao("TCPR2Instalacao", mskcdDocumento.Text, "CdTipoDocumentoEdital", "CdTipoDocumentoEdital")
            ' Controla a ativação do botão GRAVA (Padrão AGPTCE)
            If Val(glbItemSelect) <> Val(mskcdDocumento.Text) Then
               sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            End If
         End If
      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub

   Public Sub mskVeicPublicCargo_Leave()

      Try

         If Form.ActiveControl6 Is mskVeicPublicCargo Then Exit Sub
         'testa validação
         If Not supValidaCampo(mskVeicPublicCargo) Then Exit Sub
         ' testa se campo está vazio
         If Val(mskVeicPublicCargo.Text) = 0 Then mskVeicPublicCargo.Description = "" : Exit Sub

         mskVeicPublicCargo.Description = BuscaDescricao("TipoPublicacao", mskVeicPublicCargo.Text, "cdTipoPublicacao", "dsTipoPublicacao")

         If mskVeicPublicCargo.Description = "" Then
            supSMsgBox("Veículo de Publicação nao cadastrada.", 64)
            supVoltaCampo(mskVeicPublicCargo)
         Else
            ' Same comparison as the document field: Grava is re-evaluated only when the typed
            ' vehicle differs from the value found in the stored row.
            glbItemSelect = BuscaDescricao("TCPR2Instalacao", mskVeicPublicCargo.Text, "cdVeicPubCargo", "cdVeicPubCargo")
            ' Controla a ativação do botão GRAVA (Padrão AGPTCE)
            If Val(glbItemSelect) <> Val(mskVeicPublicCargo.Text) Then
               sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            End If
         End If

      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub

End Class
